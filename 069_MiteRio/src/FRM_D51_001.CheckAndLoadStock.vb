' Checks the stocktake header entered on the form and, once every check passes, loads the
' warehouse's stock rows into m_Meisai. ErrCheck_Add_1 runs the checks in a fixed order: it looks
' up the warehouse, fills its name and the previous stocktake date through GetZenTanaYmd, tests
' the date and the range fields, and then calls GetMeisaiData. It reports failures through a ByRef
' focus control and message, with 0 meaning success. GetZenTanaYmd shows its own errors in a
' message box and returns an empty string rather than a code.
Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 only when every check passes and the detail rows have loaded; every early Exit
    ''' Function leaves the -255 set at the start. The caller reads PO_FocusCtl and PO_ErrMsg to
    ''' decide where to send the cursor and what to show. An empty message with a non-zero result
    ''' means the failure was already reported elsewhere or the user cancelled.
    ''' </summary>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ErrCheck_Add_1 = -255

        Dim nsk_hd As List(Of CLS_D41_Nsk.gtypNskHd) = New List(Of CLS_D41_Nsk.gtypNskHd)
        Dim W_KessanYmd As String = ""
        Dim MSG_RESULT As DialogResult

        Try


            ' Both outputs are reset first, so a caller never sees values left over from an
            ' earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""


            '倉庫チェック
            If txtSoukoCd.Text = "" Then
                PO_FocusCtl = txtSoukoCd
                PO_ErrMsg = "倉庫を入力して下さい。"
                Exit Function
            End If
            ' Only 0 and 100 are mapped to messages here. Any other code from the lookup returns
            ' with focus on the warehouse field and no message of its own.
            Select Case FK02.FK02_Search_Souko(txtSoukoCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "")
                Case 0      '正常（FK02_Search_Souko の戻値）
                Case 100    '該当データなし
                    PO_FocusCtl = txtSoukoCd
                    PO_ErrMsg = "入力された倉庫コードは存在しません。"
                    Exit Function
                Case Else
                    PO_FocusCtl = txtSoukoCd
                    Exit Function
            End Select
            '選択した倉庫マスタ情報
            m_Souko = FK02.gusrFK02_Souko
            With m_Souko
                txtSoukoCd.Text = .SOUKO_CD
                txtSoukoCd.Modified = False
                lblSoukoRm.Text = .SOUKO_RM
                ' This label must be filled before the previous-date check further down, because
                ' that check reads the date back from the label text.
                lblZenTanaYmd.Text = ToYMDFormat(GetZenTanaYmd(m_Souko.SOUKO_CD), Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                '棚卸日
                If txtDenYmd.Value Is Nothing Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "棚卸日を入力して下さい。"
                    Exit Function
                End If
                If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                    ' These limits are compared as strings, so the order only matches date order
                    ' when both sides are digit strings of the same length. A blank limit skips
                    ' its check.
                    If FK01.gunyINP_MIN_YMD > txtDenYmd.Text Then
                        PO_FocusCtl = txtDenYmd
                        PO_ErrMsg = "棚卸日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                        Exit Function
                    End If
                End If
                If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                    If txtDenYmd.Text > FK01.gunyINP_MAX_YMD Then
                        PO_FocusCtl = txtDenYmd
                        PO_ErrMsg = "棚卸日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                        Exit Function
                    End If
                End If

                ' The slashes that ToYMDFormat added are stripped so the label compares as plain
                ' characters against the entered date. A date equal to the previous stocktake date
                ' is accepted.
                If Replace(lblZenTanaYmd.Text, "/", "") > txtDenYmd.Text Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "棚卸日には前回棚卸日以降の日付のみ入力可能です。"
                    Exit Function
                End If

                ' W_KessanYmd receives the closing date worked out for the entered date. A result
                ' of -100 means the date falls before the oldest fiscal period on record. Other
                ' non-zero results return without a message.
                Select Case FK01_CalcKessanYmd(txtDenYmd.Text, W_KessanYmd)
                    Case 0
                    Case -100
                        PO_FocusCtl = txtDenYmd
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & "棚卸日に入力することはできません。"
                        Exit Function
                    Case Else
                        PO_FocusCtl = txtDenYmd
                        Exit Function
                End Select

                ' Characters 7 to 8 of both converted dates are compared. When they differ, the
                ' user must confirm, and the default button is No, so pressing Enter cancels and
                ' returns focus to the date.
                If Mid(Com06.Com06_DDto99(txtDenYmd.Text), 7, 2) <> Mid(Com06.Com06_DDto99(W_KessanYmd), 7, 2) Then
                    MSG_RESULT = MessageBox.Show("棚卸日が決算日の日と異なりますが、このまま続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If MSG_RESULT <> Windows.Forms.DialogResult.Yes Then
                        PO_FocusCtl = txtDenYmd
                        Exit Function
                    End If
                End If


                'チェック開始
                If Trim(txtHinCd_Fr.Text) <> "" AndAlso Trim(txtHinCd_To.Text) <> "" Then
                    If Trim(txtHinCd_Fr.Text) > Trim(txtHinCd_To.Text) Then
                        PO_FocusCtl = txtHinCd_To
                        PO_ErrMsg = "商品の範囲指定が不正です。"
                        Exit Function
                    End If
                End If

                '寸法1
                If Trim(txtSunpou1_To.Text) <> "" And Trim(txtSunpou1_Fr.Text) = "" Then
                    Me.ActiveControl = txtSunpou1_Fr
                    PO_ErrMsg = "寸法1を入力してください"
                    Exit Function
                End If
                If Trim(txtSunpou1_Fr.Text) <> "" And Trim(txtSunpou1_To.Text) <> "" Then
                    ' CDec throws on text that is not a number. The Catch block then turns the
                    ' exception into the message and the result stays -255.
                    If CDec(txtSunpou1_Fr.Text) > CDec(txtSunpou1_To.Text) Then
                        Me.ActiveControl = txtSunpou1_Fr
                        PO_ErrMsg = "寸法1の範囲指定が不正です"
                        Exit Function
                    End If
                End If


                '寸法2
                If Trim(txtSunpou2_To.Text) <> "" And Trim(txtSunpou2_Fr.Text) = "" Then
                    Me.ActiveControl = txtSunpou2_Fr
                    PO_ErrMsg = "寸法2を入力してください"
                    Exit Function
                End If
                If Trim(txtSunpou2_Fr.Text) <> "" And Trim(txtSunpou2_To.Text) <> "" Then
                    If CDec(txtSunpou2_Fr.Text) > CDec(txtSunpou2_To.Text) Then
                        Me.ActiveControl = txtSunpou2_Fr
                        PO_ErrMsg = "寸法2の範囲指定が不正です"
                        Exit Function
                    End If
                End If

                '寸法3
                If Trim(txtSunpou3_To.Text) <> "" And Trim(txtSunpou3_Fr.Text) = "" Then
                    Me.ActiveControl = txtSunpou3_Fr
                    PO_ErrMsg = "寸法3を入力してください"
                    Exit Function
                End If
                If Trim(txtSunpou3_Fr.Text) <> "" And Trim(txtSunpou3_To.Text) <> "" Then
                    If CDec(txtSunpou3_Fr.Text) > CDec(txtSunpou3_To.Text) Then
                        Me.ActiveControl = txtSunpou3_Fr
                        PO_ErrMsg = "寸法3の範囲指定が不正です"
                        Exit Function
                    End If
                End If

                '寸法4（長さ
                If Trim(txtSunpou4_To.Text) <> "" And Trim(txtSunpou4_Fr.Text) = "" Then
                    Me.ActiveControl = txtSunpou4_Fr
                    PO_ErrMsg = "長さを入力してください"
                    Exit Function
                End If
                If Trim(txtSunpou4_Fr.Text) <> "" And Trim(txtSunpou4_To.Text) <> "" Then
                    If CDec(txtSunpou4_Fr.Text) > CDec(txtSunpou4_To.Text) Then
                        Me.ActiveControl = txtSunpou4_Fr
                        PO_ErrMsg = "長さの範囲指定が不正です"
                        Exit Function
                    End If
                End If

                '数量取得
                Select Case GetMeisaiData(PO_ErrMsg) 'スプレッドに表示する明細情報を取得する
                    Case 0
                    Case Else
                        PO_FocusCtl = txtDenYmd
                        Exit Function
                End Select

                ErrCheck_Add_1 = 0

            End With


        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message adds the class and
            ' method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        st.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' Returns the latest DEN_YMD of header rows with DENKU_CD '713' for this source warehouse and
    ''' company, trimmed, or "" when nothing is found or the read fails. Problems are shown to the
    ''' user directly rather than returned to the caller.
    ''' </summary>
    Private Function GetZenTanaYmd(ByVal PI_SoukoCd As String) As String
        GetZenTanaYmd = ""
        Dim ERR_MSG As String = ""
        Dim DsRes As DataSet = Nothing
        Try
            Dim w_sql As String
            w_sql = ""
            w_sql = w_sql & "SELECT "
            ' MAX over no rows gives NULL, which ISNULL turns into '', so on success the result
            ' always has exactly one row and Rows(0) can be read.
            w_sql = w_sql & " ISNULL(MAX(NSH.DEN_YMD), '') AS DEN_YMD "
            w_sql = w_sql & "FROM "
            w_sql = w_sql & " D41_NYUSYU_HD AS NSH "
            w_sql = w_sql & "WHERE "
            w_sql = w_sql & " NSH.DENKU_CD = '713' AND "
            ' Single quotes are doubled so a quote in the code cannot end the SQL literal early.
            w_sql = w_sql & " NSH.SYUSOUKO_CD = '" & Replace(Trim(PI_SoukoCd), "'", "''") & "' AND "
            w_sql = w_sql & " NSH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            DsRes = New DataSet
            Select Case gcnnMain.ExecuteAdapter(w_sql, DsRes, "")
                Case Com01Def.Com01Err.Ok
                ' A "no data" result returns "" silently, with no message.
                Case Com01Def.Com01Err.Inv
                    Exit Function
                Case Else
                    ERR_MSG = "前回棚卸日の取得に失敗しました。" & vbCrLf & "（入出庫データヘッダの読み込みエラー）"
                    Exit Function
            End Select

            GetZenTanaYmd = CStr(DsRes.Tables(0).Rows(0).Item("DEN_YMD")).Trim


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_MSG = ex.Message & vbCrLf & vbCrLf & _
                      st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                      st.GetMethod().Name
        Finally
            Try
                If DsRes IsNot Nothing Then
                    DsRes.Dispose()
                    DsRes = Nothing
                End If
            Catch ex As Exception
            End Try
            ' The message is shown in Finally, so it appears both for a failed read and for an
            ' exception. The early Exit Function paths also pass through here.
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Stores the screen conditions, runs the stock query and rebuilds m_Meisai with one entry per
    ''' returned row. Returns 0 on success, 15 when no stock matches, and -255 on a read failure or
    ''' exception, with PO_ErrMsg describing each failure.
    ''' </summary>
    Private Function GetMeisaiData(ByRef PO_ErrMsg As String) As Integer

        GetMeisaiData = -255

        Dim Rc As Com01Def.Com01Err              '関数の戻り値
        Dim w_SQL As String
        Dim Ds As DataSet = Nothing

        Dim w_Meisai As typMeisai = Nothing

        Try

            PO_ErrMsg = ""
            ' 初期化
            m_Meisai.Clear()

            '抽出条件の設定
            With MDL_D51_Main.D15_m_Joken

                .SoukoCd = Trim(txtSoukoCd.Text)             '倉庫コード(HEAD)
                ' The lot radio button decides the lot flag here and, further down, whether lot
                ' columns are read and which "no data" message is shown.
                If radLotFl_Lot.Checked = True Then
                    .bLotFL = CheckedLotFl.CheckedLot
                Else
                    .bLotFL = CheckedLotFl.CheckedNormal
                End If

                .DenYmd = txtDenYmd.Text                     '棚卸年月日
                .HinCd_Fr = txtHinCd_Fr.Text                  '商品コード自
                .Sunpou1_Fr = txtSunpou1_Fr.Text             '寸法1自
                .Sunpou2_Fr = txtSunpou2_Fr.Text             '寸法2自
                .Sunpou3_Fr = txtSunpou3_Fr.Text             '寸法3自
                .Sunpou4_Fr = txtSunpou4_Fr.Text             '寸法4自

                .HinCd_To = txtHinCd_To.Text                     '商品コード至
                .Sunpou1_To = txtSunpou1_To.Text                 '寸法1至
                .Sunpou2_To = txtSunpou2_To.Text                 '寸法2至
                .Sunpou3_To = txtSunpou3_To.Text                 '寸法3至
                .Sunpou4_To = txtSunpou4_To.Text                 '寸法4至

            End With

            '倉庫別商品在庫データ，SELECT文生成
            w_SQL = MakeSqlRead()

            Ds = New DataSet

            Rc = gcnnMain.ExecuteAdapter(w_SQL, Ds, "")
            Select Case Rc
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetMeisaiData = 15
                    If radLotFl_Lot.Checked = False Then
                        PO_ErrMsg = vbCrLf & "指定した条件の在庫ﾃﾞｰﾀはありません"
                    Else
                        PO_ErrMsg = vbCrLf & "指定された倉庫に商品在庫が登録されていません。" & vbCrLf & _
                                             "『入出庫入力』で商品を入出庫して下さい。"
                    End If

                    Exit Function
                Case Else
                    PO_ErrMsg = "倉庫別商品在庫マスタ、商品マスタ、倉庫商品累計の読み込みに失敗しました。"
                    Exit Function
            End Select

            '各商品行
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                With Ds.Tables(0).Rows(i)

                    ' The same working variable is reused for each row, so it is re-initialised to
                    ' stop values from the previous row carrying over.
                    w_Meisai.Initialize()
                    ' データ設定
                    w_Meisai.HIN_CD = CStr(.Item("HIN_CD")).Trim                            '商品コード
                    w_Meisai.HIN_NM1 = CStr(.Item("HIN_NM")).Trim                          '商品名
                    w_Meisai.KIKAKU = CStr(.Item("HIN_NM2")).Trim
                    w_Meisai.HAZAI_FL = CStr(.Item("HAZAI_FL"))                             '端材フラグ
                    w_Meisai.SUNPOU_1 = CDec(.Item("SUNPOU_1"))                             '寸法(1)
                    w_Meisai.SUNPOU_2 = CDec(.Item("SUNPOU_2"))                             '寸法(2)
                    w_Meisai.SUNPOU_3 = CDec(.Item("SUNPOU_3"))                             '寸法(3)
                    w_Meisai.SUNPOU_4 = CDec(.Item("SUNPOU_4"))                             '寸法(4)


                    ' Lot number and sequence are read only in lot mode. Otherwise they keep their
                    ' initialised values.
                    If radLotFl_Lot.Checked = True Then
                        w_Meisai.LOT_NO = CStr(.Item("LOT_NO"))                             'ロットNO
                        w_Meisai.LOT_RENBAN = CInt(.Item("LOT_RENBAN"))                     'ロット連番
                    End If

                    ' 数量 
                    w_Meisai.TYOUBO_SUR = CDec(.Item("RUIKEI_SUR"))
                    w_Meisai.TYOUBO_JUR = CDec(.Item("RUIKEI_JUR"))

                    ' 数量 
                    w_Meisai.TANA_SUR = w_Meisai.TYOUBO_SUR
                    w_Meisai.TANA_JUR = w_Meisai.TYOUBO_JUR

                    ' ギャップ
                    w_Meisai.GAP_SUR = 0
                    w_Meisai.GAP_SUR = 0
                    w_Meisai.GAP_SUR = 0

                    '棚卸価格法(コード・名称の各設定)
                    Select Case CType(.Item("TANA_HOU"), genmTanaHou)
                        Case genmTanaHou.LastSir                '最終仕入単価
                            w_Meisai.TANA_HOU_NM = "最終仕入"
                        Case genmTanaHou.SoukoMovingAvg                '倉移動平均単価
                            w_Meisai.TANA_HOU_NM = "倉移動平均"
                        Case genmTanaHou.Lot                'ロット別原価単価
                            w_Meisai.TANA_HOU_NM = "ロット原価"
                        Case Else
                            w_Meisai.TANA_HOU_NM = "標準原価"
                    End Select

                    w_Meisai.BIKOU = ""                                                     '備考
                    w_Meisai.CHECK_MK = False
                    ' CStr, CDec and CInt throw on a NULL column value. The Catch below then
                    ' reports the exception and the method returns -255.
                    w_Meisai.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD_NSK")).Trim                '品種コード
                    '20090320　標準単位数量　追加
                    w_Meisai.TANI_JUR = CDec(.Item("TANI_JUR"))                             '標準単位数量

                    '2009/03/26 計算用項目追加
                    w_Meisai.Hin_SUR_HGEN_TNK_NUKI = CDec(.Item("SUR_HGEN_TNK_NUKI"))       '商品マスタの数量計算用端数抜き
                    w_Meisai.Hin_JUR_HGEN_TNK_NUKI = CDec(.Item("JUR_HGEN_TNK_NUKI"))       '商品マスタの重量計算用端数抜き
                    w_Meisai.Hin_JUR_LOT_GENTANKA = CDec(.Item("LOT_JUR_GENTANKA"))         '端材の場合は重量、通常はkg 
                    w_Meisai.Hin_SUR_LOT_GENTANKA = CDec(.Item("LOT_SUR_GENTANKA"))        '端材の場合は数量、通常は本 単価の旧単価、計算用
                    w_Meisai.Hin_SUR_ZAI_TNK = CDec(.Item("Hin_SUR_ZAI_TNK"))               '税込単価
                    w_Meisai.Hin_JUR_ZAI_TNK = CDec(.Item("Hin_JUR_ZAI_TNK"))               '税込単価
                    w_Meisai.Hin_TANA_HOU = CType(CInt(.Item("TANA_HOU")), genmTanaHou)    '棚卸方法
                    w_Meisai.Hin_SUR_KANRI_KBN = CType(CInt(.Item("SUR_KANRI_KBN")), genmSurKanriKbn)    '数量管理区分
                    w_Meisai.Hin_G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim                       '原価単価区分

                    w_Meisai.Hin_KNG_HSU_FL = CType(CInt(.Item("KNG_HSU_FL")), genmKngHsuFl)    '金額端数処理区分
                    w_Meisai.Hin_LOT_FL = CType(CInt(.Item("LOT_FL")), genmLotFl)    'ロット品種フラグ
                    w_Meisai.Hin_JUR_HSU_FL = CType(CInt(.Item("Hin_JUR_HSU_FL")), genmJurHsuFl)    '重量端数処理区分
                    w_Meisai.Kou_HIJYU = CDec(.Item("Kou_HIJYU"))                    '工賃　比重
                    w_Meisai.Hyo_METUKE = CDec(.Item("Hyo_METUKE"))                  '表面目付
                    w_Meisai.Kei_JUR_KEI_FL = CType(CInt(.Item("Kei_JUR_KEI_FL")), genmJurKeiFl)    '重量計算方式区分

                    '2009/06/05 累計数量をプロパティの初期値に設定する。
                    w_Meisai.Shr_RUIKEI_SUR = CDec(.Item("RUIKEI_SUR"))                         '倉庫在庫数量
                    w_Meisai.Shr_RUIKEI_JUR = CDec(.Item("RUIKEI_JUR"))                         '倉庫在庫重量
                    w_Meisai.Shr_RUIKEI_NAGASA = CDec(.Item("RUIKEI_NAGASA"))                   '在庫長さ(m)
                    w_Meisai.Shr_RUIKEI_ZEIOFF = CDec(.Item("RUIKEI_ZEIOFF"))                   '税込金額

                    m_Meisai.Add(w_Meisai)
                End With
            Next

            ' This is reached only after every row has been added without an exception.
            GetMeisaiData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        st.GetMethod().Name

        Finally
            ' The data set is disposed on every path. Any error from Dispose is swallowed so it
            ' cannot replace the method's own result.
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                    Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

End Class
