' Two independent routines share this module's state. ChkImpKoumoku picks the field-definition
' list for the current target m_taisyo, resets m_ChkKoumoku, and sets one Boolean flag for each
' recognised field ID in that list. SaveUserJoken stores one key/name/value row in C15_UNYO for
' program 'C22' and the current company. It first takes update locks with a SELECT, then runs an
' UPDATE, and falls back to an INSERT when the UPDATE touched a row count other than one. Both
' return 0 on success and -255 on any failure, with PO_ErrMsg holding the reason.
Option Explicit On
Option Strict Off
Imports System.Text


Partial Module MDL_C22_001

#Region "インポート定義関連"

    '項目―――――――――――――――――――――――――
    '******************************************************************************
    '　機能：インポート対象にする項目チェック用フラグ設定
    '　書式：ChkImpKoumoku() As Integer
    '　戻値：成功:0,失敗：-255
    '＊＊＊　画面の構成項目を変更した場合、必ず確認し同期をとること　＊＊＊
    '******************************************************************************
    Public Function ChkImpKoumoku(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "Function ChkKoumokuImp() As Integer"

        ' The result starts as failure, so every Exit Function path and the Catch block return
        ' -255. Only reaching the assignment after the loop makes it 0.
        ChkImpKoumoku = -255

        Dim intKmkCnt As Integer
        ' After the Select, objKmk refers to the chosen m_Koumoku list itself, so the loop reads
        ' that list directly.
        Dim objKmk As New List(Of MDL_C22_001.KoumokuDef)

        Try

            'エクスポート対象項目数を取得
            Select Case m_taisyo
                ' intKmkCnt is the last valid index, not the count. For example, 5 definitions
                ' give 4, so the loop visits indexes 0 through 4. An empty list gives -1, the loop
                ' body never runs, and the flags stay as Initialize leaves them.
                Case MDL_C22_Main.enmTaisyo.Mit : intKmkCnt = m_Koumoku.Koumoku_Mit.Count - 1 : objKmk = m_Koumoku.Koumoku_Mit
                Case MDL_C22_Main.enmTaisyo.Jyu : intKmkCnt = m_Koumoku.Koumoku_Jyu.Count - 1 : objKmk = m_Koumoku.Koumoku_Jyu
                Case MDL_C22_Main.enmTaisyo.Uri : intKmkCnt = m_Koumoku.Koumoku_Uri.Count - 1 : objKmk = m_Koumoku.Koumoku_Uri
                Case MDL_C22_Main.enmTaisyo.Htu : intKmkCnt = m_Koumoku.Koumoku_Htu.Count - 1 : objKmk = m_Koumoku.Koumoku_Htu
                Case MDL_C22_Main.enmTaisyo.Sir : intKmkCnt = m_Koumoku.Koumoku_Sir.Count - 1 : objKmk = m_Koumoku.Koumoku_Sir
                Case MDL_C22_Main.enmTaisyo.Nyk : intKmkCnt = m_Koumoku.Koumoku_Nyk.Count - 1 : objKmk = m_Koumoku.Koumoku_Nyk
                Case MDL_C22_Main.enmTaisyo.Sha : intKmkCnt = m_Koumoku.Koumoku_Sha.Count - 1 : objKmk = m_Koumoku.Koumoku_Sha
                ' An unrecognised target exits before m_ChkKoumoku is touched, returning -255 with
                ' a message, so the flags keep whatever the previous call set.
                Case Else : PO_ErrMsg = "処理対象が不正です。" : Exit Function
            End Select

            ' Initialize must come before the loop; if it ran afterwards it would overwrite the
            ' flags the loop just set.
            With m_ChkKoumoku

                'インンポート項目チェック用フラグ初期化
                .Initialize()

                'インポート対象項目を設定
                For i As Integer = 0 To intKmkCnt
                    ' IDs with no matching Case are ignored, and a repeated ID simply sets the
                    ' same flag again, so duplicates are harmless.
                    Select Case objKmk(i).ID
                        '【発行済書類】
                        Case "HAIT_YMD" : .blnHaitYmd = True
                        Case "GENKAKE_FL" : .blnGenkakeFl = True
                        Case "KAKOU_FL" : .blnkakouFl = True
                        Case "HTU_STATE" : .blnHtuState = True
                            '10.6.23"REIJI"→"TAN_CD"変更
                        Case "TAN_CD" : .blnTanCd = True
                        Case "TOKSK_NM1" : .blnTokskNm1 = True
                        Case "TOKSK_NM2" : .blnTokskNm2 = True
                        Case "SIRSK_NM1" : .blnSirskNm1 = True
                        Case "SIRSK_NM2" : .blnSirskNm2 = True
                        Case "NOUNYU_NM1" : .blnNounyuNm1 = True
                        Case "NOUNYU_NM2" : .blnNounyuNm2 = True
                        Case "CHOKUSO_NM1" : .blnChokusoNm1 = True
                        Case "CHOKUSO_NM2" : .blnChokusoNm2 = True
                        Case "POST_NO" : .blnPostNo = True
                        Case "ADR1" : .blnAdr1 = True
                        Case "ADR2" : .blnAdr2 = True
                        Case "TELNO" : .blnTelNo = True
                        Case "SIME_YMD" : .blnSimeYmd = True
                        Case "KEIJO_FL" : .blnKeijoFl = True
                        Case "TEKI_NM1" : .blnTekiNm1 = True
                        Case "TEKI_NM2" : .blnTekiNm2 = True
                        Case "HIN_NM1" : .blnHinNm1 = True
                        Case "KIKAKU" : .blnKikaku = True
                        Case "HIN_SYU_CD" : .blnHinSyuCd = True
                        Case "KAZEI_CD" : .blnKazeiCd = True
                        Case "SUNPOU_1" : .blnSunPou1 = True
                        Case "SUNPOU_2" : .blnSunPou2 = True
                        Case "SUNPOU_3" : .blnSunPou3 = True
                        Case "SUNPOU_4" : .blnSunPou4 = True
                        Case "KOUSA_1_P" : .blnKousa1P = True
                        Case "KOUSA_1_N" : .blnKousa1N = True
                        Case "KOUSA_2_P" : .blnKousa2P = True
                        Case "KOUSA_2_N" : .blnKousa2N = True
                        Case "KOUSA_3_P" : .blnKousa3P = True
                        Case "KOUSA_3_N" : .blnKousa3N = True
                        Case "KOUSA_4_P" : .blnKousa4P = True
                        Case "KOUSA_4_N" : .blnKousa4N = True
                        Case "JUR_KEI_FL" : .blnJurKeiFl = True
                        Case "TANKA_KBN" : .blnTankaKbn = True
                        Case "G_TANKA_KBN" : .blnGTankaKbn = True
                        Case "KAKOU_MEI_FL" : .blnKakouMeiKbn = True
                        Case "TANI_JUR" : .blnTaniJur = True
                        ' All four per-document length columns map to the single blnNobeNagasa
                        ' flag, so whichever target's length column is present enables the same
                        ' check.
                        Case "JYU_NAGASA",
                             "URI_NAGASA",
                             "HTU_NAGASA",
                             "SIR_NAGASA" : .blnNobeNagasa = True
                        Case "SUR_TANI_NM" : .blnSurTaniNm = True
                        Case "JUR" : .blnJur = True
                        Case "KIN" : .blnKin = True
                        Case "GENKA" : .blnGenka = True
                        Case "MEI_NOUKI_YMD" : .blnMeiNouki = True
                        Case "FUR_YMD" : .blnFurYmd = True
                        Case "TEG_YMD" : .blnTegYmd = True
                        Case "TEG_YMD_HEN" : .blnTegYmdHen = True
                        Case "MIHA_KIN" : .blnMihaKin = True
                    End Select
                Next

            End With

            ChkImpKoumoku = 0

        Catch ex As Exception
            ' A new StackTrace taken here has this method as frame 0, so the message names this
            ' module's type and ChkImpKoumoku after the exception text.
            Dim trc As New StackTrace()
            Dim frm As StackFrame = trc.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frm.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & frm.GetMethod.Name

        End Try
    End Function
#End Region

#Region "If elseif Elseの条件"

#End Region

#Region "別画面からの呼び出しパラメータ"
    '************************************************************************************************
    '機能      : ユーザーの最終処理済データ的なものをマスタに更新する
    '            C15_UNYOに置く
    '            例:終了を押す→現在開いている画面の項目条件とか値を残す
    '            固定的に呼ばれる
    '            ⇒前回の最終条件を表示させたい場合など
    '引数      : PI_Key        - IN - C15_UNYOのKeyに入る値(処理によって異なる)
    '            PI_Nm         - IN - 処理名(または任意の名称) 
    '                                 C15_UNYOのKEY_NMに入る値
    '            PI_val        - IN - C15_UNYOのKeyに入る値(処理によって異なる、ただし、1項目のみ)
    '            PO_MSG        - OT - 顧客メッセージ
    '戻り値    : 0:Normal -255:Error クラス等のエラー
    '備考      : エラーが発生した場合、まずPO_MSGをチェックし、
    '          : PO_MSGが空の場合は呼び出し元でプログラマ・メッセージを処理する
    '************************************************************************************************
    Public Function SaveUserJoken(ByRef PI_Key As String, ByRef PI_Nm As String, _
                                 ByRef PI_Val As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "Function SaveUserJoken() As Integer"

        Dim intRecsAffected As Integer
        ' As in ChkImpKoumoku, -255 stays the result unless the end of the Try block is reached.
        SaveUserJoken = -255
        Dim strSQL As New StringBuilder
        Dim errCod As Com01Def.Com01Err
        Dim d_ds As DataSet = Nothing

        Try

            ' C15_UNYO のレコードをロック
            strSQL.Length = 0
            ' The UPDLOCK hint covers every C22 row for the company, not just the row for PI_Key.
            ' The rows read into d_ds are never used, and the dataset is disposed right after; the
            ' query only serves to take the locks.
            strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            strSQL.AppendLine(" PG_ID = 'C22' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            d_ds = New DataSet

            errCod = gcnnMain.ExecuteAdapter(strSQL.ToString, d_ds, "")
            ' If taking the lock fails, nothing is written and the function returns -255.
            If errCod < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Function
            End If
            d_ds.Dispose()
            d_ds = Nothing

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE C15_UNYO SET ")
            ' Each caller-supplied value has its single quotes doubled so it stays inside its SQL
            ' literal. For example, O'Neil becomes 'O''Neil'.
            strSQL.AppendLine(" KEY_NM = '" & Replace(PI_Nm, "'", "''") & "', ")
            strSQL.AppendLine(" UNYO_VAL = '" & Replace(PI_Val, "'", "''") & "', ")
            ' The maintenance timestamp comes from the server clock via GetSvrTime(False), not
            ' from the client machine.
            strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
            ' CNTER is incremented in SQL, so each successful update bumps the stored counter by
            ' one.
            strSQL.AppendLine(" CNTER = CNTER+1 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" UNYO_KEY = '" & Replace(PI_Key, "'", "''") & "' AND ")
            strSQL.AppendLine(" PG_ID = 'C22' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            errCod = gcnnMain.RunSql(strSQL.ToString, intRecsAffected)
            ' The fallback INSERT runs only when the UPDATE executed without error but affected a
            ' count other than 1. The usual case is 0 rows, meaning no row exists yet for this
            ' key. If duplicate keys made the UPDATE hit two rows, the INSERT would also run.
            If errCod = Com01Def.Com01Err.Ok And intRecsAffected <> 1 Then

                'UPDATEに失敗している場合、行がないと思われるのでINSERTしてみる。
                strSQL.Length = 0
                ' The INSERT sets TRK_YMD and MNT_YMD to the same server time and omits CNTER,
                ' leaving that column to whatever the table supplies.
                strSQL.AppendLine("INSERT INTO C15_UNYO ")
                strSQL.AppendLine("(")
                strSQL.AppendLine(" KAISYA_CD, PG_ID, ")
                strSQL.AppendLine(" UNYO_KEY, ")
                strSQL.AppendLine(" KEY_NM, ")
                strSQL.AppendLine(" UNYO_VAL, ")
                strSQL.AppendLine(" TRK_YMD , ")
                strSQL.AppendLine(" MNT_YMD , ")
                strSQL.AppendLine(" INPMAN ")

                strSQL.AppendLine(") VALUES ( ")
                strSQL.AppendLine("'" & gstrKaiCd & "', 'C22', ")
                strSQL.AppendLine("'" & Replace(PI_Key, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(PI_Nm, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(PI_Val, "'", "''") & "', ")
                strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine("'" & gstrInpMan & "' ")
                strSQL.AppendLine(")")

                ' Passing 0 for the affected-row count means the INSERT result is judged only by
                ' its error code.
                errCod = gcnnMain.RunSql(strSQL.ToString, 0)
                If errCod <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                    Exit Function
                End If
            ElseIf errCod <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                Exit Function
            End If
            SaveUserJoken = 0

        Catch ex As Exception
            ' As in ChkImpKoumoku, frame 0 is this method, so the message reports SaveUserJoken
            ' and its declaring type.
            Dim trc As New StackTrace()
            Dim frm As StackFrame = trc.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frm.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & frm.GetMethod.Name

        End Try


    End Function
#End Region

End Module
