' Writes sales-data body rows of table D12_URI_BD through m_Com01.RunSql, with one method each for
' insert, update and delete. Each method builds a complete SQL statement as text from the company
' code, the data number and, for insert and update, the gtypUriBd structure. String values have
' their single quotes doubled, and numbers are appended as they are. RunSql's Com01Err status is
' then turned into a return value of 0 or -255, plus a Japanese message in PO_ErrMsg that names
' the data number and the detail SEQ. Rows are identified by KAISYA_CD, DATA_NO and MEI_SEQ. The
' insert writes these keys, while the update and delete use them only in their WHERE clauses; the
' methods share nothing but m_Com01.
Option Strict Off
Option Explicit On

Imports System.Text
Imports MiteRio.MidCom.Com01

Partial Public Class CLS_D11_Uri

    '''************************************************************************************************
    ''' <summary>
    ''' 機能:    売上データボディ登録処理
    ''' 戻り値:  0=正常終了, -255=異常終了, 
    ''' 備考:    
    ''' </summary>
    ''' <param name="PI_KaisyaCd"       >會社CD             </param>
    ''' <param name="PI_DataNo"         >データNo           </param>
    ''' <param name="PI_BdStruct"       >売上データボディ   </param>
    ''' <param name="PI_MntYmd"         >システム日付       </param>
    ''' <param name="PO_ErrMsg"         >エラーメッセージ   </param>
    '''************************************************************************************************
    Public Function Insert_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' The failure code is preset here, so every path that does not reach the explicit Return 0
        ' returns -255. That includes the lock and duplicate-key branches and the Catch block.
        Insert_D12_URI_BD = -255

        Try
            Dim Com01Err As Com01Def.Com01Err

            Dim wSql As New StringBuilder

            ' RunSql fills this with the affected-row count. The insert never reads it, so success
            ' rests on the Ok status alone.
            Dim wExeCnt As Integer = 0

            ' Cleared first, so a successful call hands back an empty message even if the caller
            ' passed text in by reference.
            PO_ErrMsg = ""

            '******************************************************************
            'SQL文の作成()
            '******************************************************************
            wSql.Length = 0
            ' The column list here and the VALUES list below are matched purely by position. A
            ' column added in one list needs its value added at the same place in the other.
            ' Otherwise the statement fails on a count mismatch, or values land in the wrong
            ' columns.
            wSql.AppendLine("INSERT INTO D12_URI_BD (")
            wSql.AppendLine(" KAISYA_CD, ")         '會社CD 
            wSql.AppendLine(" DATA_NO, ")           'データNo 
            wSql.AppendLine(" MEI_SEQ, ")           '明細SEQ 
            wSql.AppendLine(" LINE_NO, ")           '行NO 
            wSql.AppendLine(" DENKU_CD, ")          '伝区CD 
            wSql.AppendLine(" JDATA_NO, ")          '受データNo 
            wSql.AppendLine(" JYU_NO, ")            '受注NO 
            wSql.AppendLine(" JMEI_SEQ, ")          '受明細SEQ 
            wSql.AppendLine(" SOUKO_CD, ")          '倉庫CD 
            wSql.AppendLine(" HIN_CD, ")            '品CD 
            wSql.AppendLine(" LOT_RENBAN, ")        'ロット　連番 
            wSql.AppendLine(" LOT_NO, ")            'ロット　NO 
            wSql.AppendLine(" HIN_NM1, ")           '品名1 
            wSql.AppendLine(" SUNPOU_1, ")          '寸法1 
            wSql.AppendLine(" SUNPOU_2, ")          '寸法2 
            wSql.AppendLine(" SUNPOU_3, ")          '寸法3 
            wSql.AppendLine(" SUNPOU_4, ")          '寸法4 
            wSql.AppendLine(" KOUSA_1_P, ")         '公差1上 
            wSql.AppendLine(" KOUSA_1_N, ")         '公差1下 
            wSql.AppendLine(" KOUSA_2_P, ")         '公差2上 
            wSql.AppendLine(" KOUSA_2_N, ")         '公差2下 
            wSql.AppendLine(" KOUSA_3_P, ")         '公差3上 
            wSql.AppendLine(" KOUSA_3_N, ")         '公差3下 
            wSql.AppendLine(" KOUSA_4_P, ")         '公差4上 
            wSql.AppendLine(" KOUSA_4_N, ")         '公差4下 
            wSql.AppendLine(" KIKAKU, ")            '規格 
            wSql.AppendLine(" HIN_SYU_CD, ")        '品種CD 
            wSql.AppendLine(" KOUSEIHIN_FL, ")      '構成品フラグ 
            wSql.AppendLine(" SET_OYAKO_FL, ")      'セット親子フラグ 
            wSql.AppendLine(" KAZEI_CD, ")          '課税CD 
            wSql.AppendLine(" ZEIRIT, ")            '税率 
            wSql.AppendLine(" CUT_KBN, ")           'カット区分 
            wSql.AppendLine(" TANKA_KBN, ")         '単価区分    ADD 2009/01/19
            wSql.AppendLine(" G_TANKA_KBN, ")       '原単価区分  ADD 2009/01/19
            wSql.AppendLine(" TANI_JUR, ")          '単位重量 
            wSql.AppendLine(" SUR, ")               '数量 
            wSql.AppendLine(" URI_NAGASA, ")        '売上長さ
            wSql.AppendLine(" INSU, ")              '員数        ADD 2009/01/19
            wSql.AppendLine(" SUR_TANI_NM, ")       '数量単位名 
            wSql.AppendLine(" JUR, ")               '重量 
            wSql.AppendLine(" TANKA, ")             '単価 
            wSql.AppendLine(" KIN, ")               '金額 
            wSql.AppendLine(" ZEIOFF, ")            '税抜金額 
            wSql.AppendLine(" ZEI, ")               '消費税額 
            wSql.AppendLine(" IKKATUZEI, ")         '一括税額 
            wSql.AppendLine(" GENTANKA, ")          '原単価 
            wSql.AppendLine(" GENKA, ")             '原価 
            wSql.AppendLine(" SUR_GENTANKA_ZEIOFF, ") '数量原単価税抜  ADD 2009/01/19
            wSql.AppendLine(" JUR_GENTANKA_ZEIOFF, ") '重量原単価税抜  ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEIOFF, ")        '原価税抜金額  ADD  2009/01/19
            wSql.AppendLine(" GEN_ZEI, ")           '原価消費税額  ADD  2009/01/19
            wSql.AppendLine(" NOUKI_YMD, ")         '納期年月日 
            wSql.AppendLine(" BIKOU, ")             '備考 
            wSql.AppendLine(" SIRSK_CD, ")          '仕入先CD 
            wSql.AppendLine(" SEI_DATA_NO, ")       '正データNo 
            wSql.AppendLine(" CHECK_MK, ")          'チェックマーク
            wSql.AppendLine(" CHOKUSO_FL, ")        '直送フラグ      ADD 2009/05/18
            wSql.AppendLine(" TRK_YMD, ")           '登録日
            wSql.AppendLine(" MNT_YMD, ")           '処理年月日 
            wSql.AppendLine(" CHG_YMD, ")           '変更年月日 
            wSql.AppendLine(" INPMAN, ")            '入力担当者
            wSql.AppendLine(" CNTER ")              'カウンタ 
            wSql.AppendLine(") VALUES (")
            ' String values are wrapped in quotes and any quote inside is doubled. For example,
            ' AB'C becomes 'AB''C', so the literal ends where intended. Numeric fields are
            ' appended with no quotes.
            wSql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")                                   '會社CD 
            ' DATA_NO is taken from the PI_DataNo argument, while MEI_SEQ and the other columns
            ' come from the structure. The caller must keep the argument consistent with the line
            ' being written.
            wSql.AppendLine(" " & PI_DataNo & ", ")                                       'データNo
            wSql.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")                             '明細SEQ 
            wSql.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")                             '行NO 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")                          '伝区CD 
            wSql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")                            '受データNo 
            ' The order number is trimmed and then left-padded with spaces to nine characters. For
            ' example, "123 " becomes six spaces followed by 123. A value already nine or more
            ' characters long is kept unpadded. A null JYU_NO throws here, which ends in the Catch
            ' block with -255. The update pads the same way, so stored order numbers keep one
            ' format.
            wSql.AppendLine(" '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")            '受注NO           MOD  2007/12/28
            wSql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")                            '受明細SEQ 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")                          '倉庫CD 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")                            '品CD 
            wSql.AppendLine(" " & PI_BdStruct.LOT_RENBAN & ", ")                          'ロット　連番 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")                            'ロット　NO 
            ' The N prefix makes this a Unicode literal in SQL Server. It is used only for the
            ' text fields HIN_NM1, KIKAKU, SUR_TANI_NM and BIKOU; the code fields use plain
            ' quotes.
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")                          '品名_1 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_1 & ", ")                            '寸法1 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_2 & ", ")                            '寸法2 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_3 & ", ")                            '寸法3 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_4 & ", ")                            '寸法4 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_1_P & "', ")                         '公差1上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_1_N & "', ")                         '公差1下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_2_P & "', ")                         '公差2上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_2_N & "', ")                         '公差2下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_3_P & "', ")                         '公差3上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_3_N & "', ")                         '公差3下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_4_P & "', ")                         '公差4上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_4_N & "', ")                         '公差4下 
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")                           '規格  
            wSql.AppendLine(" '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")                        '品種CD 
            wSql.AppendLine(" " & PI_BdStruct.KOUSEIHIN_FL & ", ")                        '構成品フラグ 
            wSql.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")                        'セット親子フラグ 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")                          '課税CD 
            wSql.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")                              '税率 
            wSql.AppendLine(" " & PI_BdStruct.CUT_KBN & ", ")                             'カット区分 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.TANKA_KBN, "'", "''") & "', ")                         '単価区分        ADD 2009/01/19
            wSql.AppendLine(" '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")                       '原単価区分      ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")                            '単位重量 
            wSql.AppendLine(" " & PI_BdStruct.SUR & ", ")                                 '数量 
            wSql.AppendLine(" " & PI_BdStruct.URI_NAGASA & ", ")                         '売上長さ
            wSql.AppendLine(" " & PI_BdStruct.INSU & ", ")                                '員数            ADD 2009/01/19
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")                      '数量単位名 
            ' Weights up to 9,999,999 are written as given, and anything larger is stored as 0.
            ' For example, JUR = 12,500,000 writes 0, while 9,999,999 writes itself. Negative
            ' values pass the test unchanged. The update applies the same limit, so the two places
            ' need to change together.
            If PI_BdStruct.JUR <= 9999999 Then
                wSql.AppendLine(" " & PI_BdStruct.JUR & ", ")                             '重量 
            Else
                wSql.AppendLine(" 0, ")                                                   '重量 
            End If
            wSql.AppendLine(" " & PI_BdStruct.TANKA & ", ")                               '単価 
            wSql.AppendLine(" " & PI_BdStruct.KIN & ", ")                                 '金額 
            wSql.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")                              '税抜金額 
            wSql.AppendLine(" " & PI_BdStruct.ZEI & ", ")                                 '消費税額 
            wSql.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")                           '一括税額 
            wSql.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")                            '原単価 
            wSql.AppendLine(" " & PI_BdStruct.GENKA & ", ")                               '原価 
            wSql.AppendLine(" " & PI_BdStruct.SUR_GENTANKA_ZEIOFF & ", ")                 '数量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.JUR_GENTANKA_ZEIOFF & ", ")                 '重量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")                          '原価税抜金額     ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")                             '原価消費税額     ADD 2009/01/19
            wSql.AppendLine(" '" & Replace(PI_BdStruct.NOUKI_YMD, "'", "''") & "', ")                         '納期年月日 
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")                            '備考 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")                          '仕入先CD 
            wSql.AppendLine(" " & PI_BdStruct.SEI_DATA_NO & ", ")                         '正データNo 
            wSql.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")                            'チェックマーク
            wSql.AppendLine(" " & PI_BdStruct.CHOKUSO_FL & ", ")                          '直送フラグ      ADD 2009/05/18
            ' The single PI_MntYmd value fills the registration, processing and change dates, so a
            ' new row starts with all three equal.
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '登録日    
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '処理年月日
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '変更年月日
            ' The input person comes from the structure, not from an argument, so the caller must
            ' set INPMAN before calling.
            wSql.AppendLine(" '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")                            '入力担当者
            ' CNTER starts at 0 here. Update_D12_URI_BD adds 1 to it each time its statement runs
            ' on the row.
            wSql.AppendLine(" " & 0 & " ")                                                'カウンタ
            wSql.AppendLine(") ")

            ' RunSql executes the text as one statement and reports the outcome as a Com01Err
            ' status.
            Com01Err = m_Com01.RunSql(wSql.ToString, wExeCnt)
            Select Case Com01Err
                ' A lock status gets its own message. Like the other non-Ok branches, it leaves
                ' the Select with the preset -255.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                ' A duplicate primary key gets a separate message saying the same key was already
                ' registered. No row is written, and the caller still receives -255.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Case Com01Def.Com01Err.Ok
                    Return 0
                ' Any other status, including ones not listed here, produces the generic
                ' insert-failure message.
                Case Else
                    PO_ErrMsg = "売上データボディの追加に失敗しました。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
            End Select
        Catch ex As Exception
            ' GetFrame(0) of a stack trace taken here is this method itself. The message therefore
            ' holds the exception text, the class and the method name, and the return value stays
            ' -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                        vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '''************************************************************************************************
    ''' <summary>
    ''' 機能:    売上データボディ更新処理
    ''' 戻り値:  0=正常終了, -255=異常終了, 
    ''' 備考:    
    ''' </summary>
    ''' <param name="PI_KaisyaCd"       >會社CD             </param>
    ''' <param name="PI_DataNo"         >データNo           </param>
    ''' <param name="PI_BdStruct"       >売上データボディ   </param>
    ''' <param name="PI_MntYmd"         >システム日付       </param>
    ''' <param name="PO_ErrMsg"         >エラーメッセージ   </param>
    '''************************************************************************************************
    Public Function Update_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Preset failure code, as in the insert. Only the branch with a nonzero row count returns
        ' 0.
        Update_D12_URI_BD = -255

        Try
            Dim Com01Err As Com01Def.Com01Err

            Dim wSql As New StringBuilder

            ' Unlike the insert, this method reads the affected-row count after RunSql to tell a
            ' missed row from a real update.
            Dim wExeCnt As Integer = 0

            PO_ErrMsg = ""

            '******************************************************************
            'SQL文の作成()
            '******************************************************************
            wSql.Length = 0
            ' Only the non-key columns are set. KAISYA_CD, DATA_NO and MEI_SEQ appear only in the
            ' WHERE clause. TRK_YMD is not touched, so the registration date written by the insert
            ' is kept.
            wSql.AppendLine("UPDATE D12_URI_BD SET ")
            wSql.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")                             '行NO 
            wSql.AppendLine(" DENKU_CD = '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")                          '伝区CD 
            wSql.AppendLine(" JDATA_NO = " & PI_BdStruct.JDATA_NO & ", ")                            '受データNo 
            ' Same trim-and-pad-to-nine step as the insert, so an updated order number matches the
            ' stored format.
            wSql.AppendLine(" JYU_NO = '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")            '受注NO         MOD  2007/12/28
            wSql.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & ", ")                            '受明細SEQ 
            wSql.AppendLine(" SOUKO_CD = '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")                          '倉庫CD 
            wSql.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")                            '品CD 
            wSql.AppendLine(" LOT_RENBAN = " & PI_BdStruct.LOT_RENBAN & ", ")                          'ロット　連番 
            wSql.AppendLine(" LOT_NO = '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")                            'ロット　NO 
            ' Unicode literal for the item name, matching the insert.
            wSql.AppendLine(" HIN_NM1 = N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")                          '品名1 
            wSql.AppendLine(" SUNPOU_1 = " & PI_BdStruct.SUNPOU_1 & ", ")                            '寸法1 
            wSql.AppendLine(" SUNPOU_2 = " & PI_BdStruct.SUNPOU_2 & ", ")                            '寸法2 
            wSql.AppendLine(" SUNPOU_3 = " & PI_BdStruct.SUNPOU_3 & ", ")                            '寸法3 
            wSql.AppendLine(" SUNPOU_4 = " & PI_BdStruct.SUNPOU_4 & ", ")                            '寸法4 
            wSql.AppendLine(" KOUSA_1_P = " & PI_BdStruct.KOUSA_1_P & ", ")                         '公差1上 
            wSql.AppendLine(" KOUSA_1_N = " & PI_BdStruct.KOUSA_1_N & ", ")                         '公差1下 
            wSql.AppendLine(" KOUSA_2_P = " & PI_BdStruct.KOUSA_2_P & ", ")                         '公差2上 
            wSql.AppendLine(" KOUSA_2_N = " & PI_BdStruct.KOUSA_2_N & ", ")                         '公差2下 
            wSql.AppendLine(" KOUSA_3_P = " & PI_BdStruct.KOUSA_3_P & ", ")                         '公差3上 
            wSql.AppendLine(" KOUSA_3_N = " & PI_BdStruct.KOUSA_3_N & ", ")                         '公差3下 
            wSql.AppendLine(" KOUSA_4_P = " & PI_BdStruct.KOUSA_4_P & ", ")                         '公差4上 
            wSql.AppendLine(" KOUSA_4_N = " & PI_BdStruct.KOUSA_4_N & ", ")                         '公差4下 
            wSql.AppendLine(" KIKAKU = N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")                           '規格  
            wSql.AppendLine(" HIN_SYU_CD = '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")                        '品種CD 
            wSql.AppendLine(" KOUSEIHIN_FL = " & PI_BdStruct.KOUSEIHIN_FL & ", ")                        '構成品フラグ 
            wSql.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")                        'セット親子フラグ 
            wSql.AppendLine(" KAZEI_CD = '" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")                          '課税CD 
            wSql.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")                              '税率 
            wSql.AppendLine(" CUT_KBN = " & PI_BdStruct.CUT_KBN & ", ")                             'カット区分 
            wSql.AppendLine(" TANKA_KBN = '" & Replace(PI_BdStruct.TANKA_KBN, "'", "''") & "', ")                         '単価区分        ADD 2009/01/19
            wSql.AppendLine(" G_TANKA_KBN = '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")                       '原単価区分      ADD 2009/01/19
            wSql.AppendLine(" TANI_JUR = " & PI_BdStruct.TANI_JUR & ", ")                            '単位重量 
            wSql.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")                                 '数量 
            wSql.AppendLine(" URI_NAGASA = " & PI_BdStruct.URI_NAGASA & ", ")                         '売上長さ
            wSql.AppendLine(" INSU = " & PI_BdStruct.INSU & ", ")                                '員数            ADD 2009/01/19
            wSql.AppendLine(" SUR_TANI_NM = N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")                      '数量単位名 
            ' Same 9,999,999 limit as the insert: larger weights are stored as 0.
            If PI_BdStruct.JUR <= 9999999 Then
                wSql.AppendLine(" JUR = " & PI_BdStruct.JUR & ", ")                             '重量 
            Else
                wSql.AppendLine(" JUR = 0, ")                                                   '重量 
            End If
            wSql.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")                               '単価 
            wSql.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")                                 '金額 
            wSql.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")                              '税抜金額 
            wSql.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")                                 '消費税額 
            wSql.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")                           '一括税額 
            wSql.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")                            '原単価 
            wSql.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")                               '原価 
            wSql.AppendLine(" SUR_GENTANKA_ZEIOFF = " & PI_BdStruct.SUR_GENTANKA_ZEIOFF & ", ")            '数量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" JUR_GENTANKA_ZEIOFF = " & PI_BdStruct.JUR_GENTANKA_ZEIOFF & ", ")            '重量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")                     '原価税抜金額     ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")                        '原価消費税額     ADD 2009/01/19
            wSql.AppendLine(" NOUKI_YMD = '" & Replace(PI_BdStruct.NOUKI_YMD, "'", "''") & "', ")                         '納期年月日 
            wSql.AppendLine(" BIKOU = N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")                            '備考 
            wSql.AppendLine(" SIRSK_CD = '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")                          '仕入先CD 
            wSql.AppendLine(" SEI_DATA_NO = " & PI_BdStruct.SEI_DATA_NO & ", ")                         '正データNo 
            wSql.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")                            'チェックマーク
            wSql.AppendLine(" CHOKUSO_FL = " & PI_BdStruct.CHOKUSO_FL & ", ")                          '直送フラグ      ADD 2009/05/18
            ' The processing and change dates both take PI_MntYmd on every update.
            wSql.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '処理年月日
            wSql.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '変更年月日
            wSql.AppendLine(" INPMAN = '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")                            '入力担当者
            ' CNTER is incremented from the row's current value inside the statement, so the
            ' counter rises by one per executed update. For example, 0 after the insert becomes 1
            ' after the first update and 2 after the second.
            wSql.AppendLine(" CNTER = (CNTER + 1) ")                                             'カウンタ
            wSql.AppendLine("WHERE ")
            ' The three conditions match at most the one line identified by data number, detail
            ' SEQ and company.
            wSql.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            wSql.AppendLine(" MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND ")
            wSql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' Runs the update; wExeCnt receives the number of rows changed.
            Com01Err = m_Com01.RunSql(wSql.ToString, wExeCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.LockErr
                    ' Lock message; the method still returns -255.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Case Com01Def.Com01Err.Ok
                    ' An Ok status with zero rows means no row matched the three keys, for example
                    ' when that MEI_SEQ does not exist for the data number. This case is reported
                    ' as a failure with -255. Delete_D12_URI_BD, by contrast, accepts zero rows.
                    If wExeCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Else
                        Return 0
                    End If
                ' Any other status gives the generic update-failure message.
                Case Else
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
            End Select
        Catch ex As Exception
            ' Same stack-frame message as the insert, naming this method. The return value stays
            ' -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                 vbCrLf & st.GetMethod().Name
        End Try

    End Function
    '''************************************************************************************************
    ''' <summary>
    ''' 機能:    売上データボディ削除処理
    ''' 戻り値:  0=正常終了, -255=異常終了, 
    ''' 備考:    
    ''' </summary>
    ''' <param name="PI_KaisyaCd"       >會社CD             </param>
    ''' <param name="PI_DataNo"         >データNo           </param>
    ''' <param name="PI_MeiSeq"         >明細SEQ            </param>
    ''' <param name="PO_ErrMsg"         >エラーメッセージ   </param>
    '''************************************************************************************************
    Public Function Delete_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_MeiSeq As Integer = -1) As Integer
        ' Preset failure code; only the Ok branch returns 0.
        Delete_D12_URI_BD = -255

        Try
            PO_ErrMsg = ""

            Dim Com01Err As Com01Def.Com01Err
            Dim wSql As String = ""
            Dim wExeCnt As Integer = 0

            ' Plain string concatenation builds the statement here, rather than a StringBuilder.
            wSql = wSql & "DELETE FROM D12_URI_BD "
            wSql = wSql & "WHERE "
            ' The data number condition is always present, so at most one data number's lines are
            ' deleted in a call.
            wSql = wSql & " DATA_NO = " & PI_DataNo & " AND "
            ' The default PI_MeiSeq of -1 drops the MEI_SEQ condition, so every detail line of the
            ' data number for that company is deleted. Any other value, for example 3, deletes
            ' only the line with MEI_SEQ 3. A line whose MEI_SEQ really is -1 cannot be singled
            ' out this way.
            If PI_MeiSeq <> -1 Then
                wSql = wSql & " MEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            ' The company condition comes last without a trailing AND. That is why the optional
            ' MEI_SEQ condition above ends in AND.
            wSql = wSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' Executes the delete. The row count is filled but not checked afterwards.
            Com01Err = m_Com01.RunSql(wSql, wExeCnt)
            Select Case Com01Err
                ' The lock message names the specific SEQ, or 全て when the call targeted every line
                ' of the data number.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
                ' Ok is accepted whatever wExeCnt holds, so deleting lines that do not exist still
                ' returns 0.
                Case Com01Def.Com01Err.Ok
                    Return 0
                Case Else
                    ' Any other status gives a failure message. It is followed by the same
                    ' SEQ-or-全て suffix as the lock case.
                    PO_ErrMsg = "売上データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
            End Select

        Catch ex As Exception
            ' Same stack-frame message as the other methods, naming this method. The return value
            ' stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                 vbCrLf & st.GetMethod().Name
        End Try

    End Function

End Class
