' Holds two routines of one module; each reports success as 0 and failure as -255, with a message
' in the ByRef PO_ErrMsg. SetData_DataTable walks a fixed list of column names and passes the
' caller's DataTable to a string, integer, decimal or index helper for each name. It stops at the
' first helper that fails. GetSaibanHou reads the numbering-method rows of table C03_SAIBANOYA for
' the current company, looks up six DEN_BNR_CD codes and copies each SAIBANHOU value into the
' shared g_Saiban structure. Both routines turn an unexpected exception into a message that names
' the module and the method.
Option Strict Off
Option Explicit On

Imports System.Text
Imports Microsoft.Win32
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Module MDL_C22_001

    '===========================================================================
    '   定数宣言
    '===========================================================================

    '   改行コード
    '===========================================================================

    '   採番

    Public Function SetData_DataTable(ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer

        ' -255 is the failure result. Only the Return 0 after the last helper call replaces it, so
        ' every Exit Try and every caught exception leaves it in place.
        SetData_DataTable = -255

        Try

            ' Cleared first so that a 0 result is never paired with a message left from an earlier
            ' call. On failure the message is whatever the failing helper or the Catch block
            ' wrote.
            PO_ErrMsg = ""

            '必須列チェック
            '--------------
            If DataColumn_Str(PO_dt, "MIT_NO", PO_ErrMsg) <> 0 Then Exit Try
            ' Each line hands the same table and error text to a helper chosen by the column's
            ' type. Exit Try jumps past Return 0 on the first non-zero result, so names after the
            ' failing one are never passed on and the caller sees -255.
            If DataColumn_Str(PO_dt, "JYU_KAKUDO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SHIHA_HOU", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "NOUNYU_KIGEN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "YUKO_KIGEN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "JYU_NO", PO_ErrMsg) <> 0 Then Exit Try
            ' DEN_NO goes through the integer helper while its neighbours use the string helper,
            ' so changing its type means changing which helper is called here.
            If DataColumn_Int(PO_dt, "DEN_NO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "HTU_NO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SETL_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "DEN_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "NOUKI_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "HAIT_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SIME_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KEIJO_FL", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TIKU_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TOKSK_TNO", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "TOKSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SEQSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TOKSK_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TOKSK_NM2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SIRSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SIHSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SIRSK_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SIRSK_NM2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "GOTANTOU", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "KAKOU_FL", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "HTU_STATE", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "GENKAKE_FL", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TAX_PROC_FL", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "TAN_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KENMEI", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "NOUNYU_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "NOUNYU_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "NOUNYU_NM2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "CHOKUSO_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "CHOKUSO_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "CHOKUSO_NM2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "POST_NO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "ADR1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "ADR2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TELNO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TEKI_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TEKI_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TEKI_NM2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "MEMO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "DENKU_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SOUKO_CD", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "HIN_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "HIN_NM1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KIKAKU", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "HIN_SYU_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KAZEI_CD", PO_ErrMsg) <> 0 Then Exit Try

            '寸法
            If DataColumn_Dec(PO_dt, "SUNPOU_1", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "SUNPOU_2", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "SUNPOU_3", PO_ErrMsg) <> 0 Then Exit Try

            '公差（各項目に＋と－）
            If DataColumn_Dec(PO_dt, "KOUSA_1_P", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_1_N", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_2_P", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_2_N", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_3_P", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_3_N", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_4_P", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KOUSA_4_N", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Dec(PO_dt, "SUNPOU_4", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "JUR_KEI_FL", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "TANKA_KBN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "G_TANKA_KBN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KAKOU_MEI_FL", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "TANI_JUR", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "NOBE_NAGASA", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "INSU", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "SUR_TANI_NM", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Dec(PO_dt, "JUR", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "TANKA", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "KIN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "GENTANKA", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Dec(PO_dt, "GENKA", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "MEI_NOUKI_YMD", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "BIKOU", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "MILL_NO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "MEI_TOKSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "MEI_SIRSK_CD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Int(PO_dt, "CHECK_MK", PO_ErrMsg) <> 0 Then Exit Try


            '-------------------------------------------
            '　↓　項目をセット
            '-------------------------------------------

            If DataColumn_Int(PO_dt, "CHOKUSO_FL", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Int(PO_dt, "CUT_KBN", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "TEG_NO", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "FUR_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TEG_YMD", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "TEG_YMD_HEN", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_Str(PO_dt, "KOZA_CD", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_Str(PO_dt, "MIHA_KIN", PO_ErrMsg) <> 0 Then Exit Try

            ' RowIdxInTxtFile and the ...LstIdx names go to a separate index helper rather than
            ' DataColumn_Int, so a new index name belongs with this group, not with the integer
            ' columns above.
            If DataColumn_IntIndex(PO_dt, "RowIdxInTxtFile", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_IntIndex(PO_dt, "TokskLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "SirskLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "HinLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "TanLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "NounyuLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "ChokusoLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "SoukoLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "TikuLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "TekiyouLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "HinsyuLstIdx", PO_ErrMsg) <> 0 Then Exit Try
            If DataColumn_IntIndex(PO_dt, "KazeiLstIdx", PO_ErrMsg) <> 0 Then Exit Try

            If DataColumn_IntIndex(PO_dt, "KozaLstIdx", PO_ErrMsg) <> 0 Then Exit Try

            ' IMP_KEY is the last name handled. A failure here still gives -255 even though every
            ' earlier name was processed.
            If DataColumn_Str(PO_dt, "IMP_KEY", PO_ErrMsg) <> 0 Then Exit Try

            ' Reached only when every helper call above returned 0.
            Return 0

        Catch ex As Exception

            ' GetFrame(0) is the frame of the method running this line, so the message names this
            ' module and SetData_DataTable rather than the code that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The caller gets the exception text, a blank line, then the type name and method name
            ' joined by the separator constant.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & st.GetMethod().Name

        End Try

    End Function

    '********************************************************************************
    '*　　関数名　　：　GetSaibanHou
    '*　処理説明　　：　採番法を取得する
    '*　備考　　　　：
    '*　　　　　　　：
    '*　戻り値　　　：0:正常　0以外:エラー
    '*　引数　　　　：ByRef PO_ErrMsg as string
    '*　　　　　　　：
    '*　機能説明　　：
    '*　備考　　　　：
    '*　作成日時　　：2016/3/2
    '********************************************************************************
    Public Function GetSaibanHou(ByRef PO_ErrMsg As String) As Integer

        ' Declared outside Try as Nothing so that the Finally block can test and dispose it even
        ' when the query fails before it is assigned.
        Dim L_dss As DataSet = Nothing
        Dim L_dta As DataTable
        Dim L_drw As DataRow
        Dim L_sb As StringBuilder = New StringBuilder()
        ' Stays at -255 unless all six lookups below succeed.
        GetSaibanHou = -255
        Try
            PO_ErrMsg = ""

            L_sb.Clear()
            L_sb.AppendLine("SELECT ")
            L_sb.AppendLine(" DEN_BNR_CD, ")
            L_sb.AppendLine(" SAIBANHOU ")
            L_sb.AppendLine("FROM C03_SAIBANOYA ")
            L_sb.AppendLine("WHERE ")
            ' Rows are limited to the company in gstrKaiCd. Each apostrophe is doubled so the
            ' value stays inside the quoted SQL literal.
            L_sb.AppendLine(" KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            L_sb.AppendLine("ORDER BY DEN_BNR_CD ")

            L_dss = New DataSet
            ' A negative result from ExecuteAdapter counts as failure. Otherwise the rows are read
            ' from the first table of the DataSet.
            If gcnnMain.ExecuteAdapter(L_sb.ToString, L_dss, "") < 0 Then
                PO_ErrMsg = "採番管理Mから採番方法の取得に失敗しました"
                Exit Try
            End If
            L_dta = L_dss.Tables(0)
            ' Making DEN_BNR_CD the primary key is what lets Rows.Find look up rows by code below.
            ' A duplicate or null code makes this assignment throw, and the Catch turns that into
            ' an error message.
            L_dta.PrimaryKey = New DataColumn() {L_dta.Columns("DEN_BNR_CD")} ' 主キー

            With g_Saiban
                ' Initialize runs before any lookup. A failure partway leaves g_Saiban with the
                ' fields already copied and the rest as Initialize set them, so the caller must
                ' rely on the -255 result, not on the structure.
                .Initialize()
                ' 見積・受注採番方法
                L_drw = L_dta.Rows.Find("4")

                If L_drw IsNot Nothing Then
                    ' CInt converts the SAIBANHOU field. A DBNull or non-numeric value throws and
                    ' ends in the Catch with -255.
                    .SaibanHou_Mit = CInt(L_drw("SAIBANHOU"))
                    .SaibanHou_Jyu = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから受注の採番方法の取得に失敗しました"
                    Exit Try
                End If

                ' 売上採番方法
                L_drw = L_dta.Rows.Find("5")

                If L_drw IsNot Nothing Then
                    .SaibanHou_Uri = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから売上の採番方法の取得に失敗しました"
                    Exit Try
                End If

                ' 発注採番方法
                L_drw = L_dta.Rows.Find("0")

                If L_drw IsNot Nothing Then
                    .SaibanHou_Htu = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから発注の採番方法の取得に失敗しました"
                    Exit Try
                End If

                ' 仕入採番方法
                L_drw = L_dta.Rows.Find("1")

                If L_drw IsNot Nothing Then
                    .SaibanHou_Sir = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから仕入の採番方法の取得に失敗しました"
                    Exit Try
                End If

                ' 入金採番方法
                L_drw = L_dta.Rows.Find("6")

                If L_drw IsNot Nothing Then
                    .SaibanHou_Nyk = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから入金の採番方法の取得に失敗しました"
                    Exit Try
                End If


                ' 支払採番方法
                L_drw = L_dta.Rows.Find("3")

                If L_drw IsNot Nothing Then
                    .SaibanHou_Sha = CInt(L_drw("SAIBANHOU"))
                Else
                    PO_ErrMsg = "採番管理Mから支払の採番方法の取得に失敗しました"
                    Exit Try
                End If

            End With


            ' Only reached after all six codes were found and copied.
            GetSaibanHou = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Same message layout as in SetData_DataTable, naming GetSaibanHou as the method.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & st.GetMethod().Name

        Finally

            ' Errors from Dispose are swallowed so they cannot replace the result or message
            ' already set.
            Try
                'Dtaの開放
                If L_dss IsNot Nothing Then L_dss.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
End Module
