' Two jobs of the sales slip form are handled here: stepping from the shown slip to the previous
' or next slip number, and resolving a lot typed into a detail row to one stock record. MoveDenpyo
' finds the neighbouring DEN_NO in D11_URI_HD and reloads that header through m_clsUri. It fills
' the header boxes and m_Target, then moves the form into an edit or delete sub-mode. GetLotRenban
' runs a stock query built from the detail row and the lot key. It stores a single match in the
' form-level m_MeisaiInput_LotNo, or opens a lot selection box when several match. The private
' structures hold permission flags, stock figures, totals, the loaded slip's keys and the base
' dates shared by the form.
Option Explicit On

Imports System.Text
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "構造体定義"

    ''' <summary>
    ''' 画面の修正許可設定用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typGamenKyoka
        Public EditValue As Boolean      '伝票内容の入力
        Public RowAdd As Boolean         '行の挿入
        Public RowDel As Boolean         '行の削除
        Public RowMov As Boolean         '行の移動
        Public DbKousin As Boolean   'データベース更新

        ''' <summary>
        ''' Sets every permission to True, so an instance starts fully allowed and callers switch
        ''' off only what they want to deny.
        ''' </summary>
        Public Sub Initialize()
            Me.EditValue = True
            Me.RowAdd = True
            Me.RowDel = True
            Me.RowMov = True
            Me.DbKousin = True
        End Sub

    End Structure

    Private Structure typGenZaiko
        Public JituSur As Decimal
        Public JituJur As Decimal
        Public YukoSur As Decimal
        Public YukoJur As Decimal

        Public SaiteiZai_Sur As Decimal
        Public SaidaiZai_Sur As Decimal
        Public SaiteiZai_Jur As Decimal
        Public SaidaiZai_Jur As Decimal

        Public Std_Sunpou As Decimal

        ''' <summary>
        ''' Zeroes all nine figures; a reused instance needs this because structure fields keep
        ''' their previous values between uses.
        ''' </summary>
        Public Sub Initialize()
            Me.JituSur = 0
            Me.JituJur = 0
            Me.YukoSur = 0
            Me.YukoJur = 0
            Me.SaiteiZai_Sur = 0
            Me.SaidaiZai_Sur = 0
            Me.SaiteiZai_Jur = 0
            Me.SaidaiZai_Jur = 0
            Me.Std_Sunpou = 0
        End Sub
    End Structure

    Private Structure typBdTotal
        Public LineCnt As Integer

        Public GENKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal

        Public Sub Initialize()
            Me.LineCnt = 0
            Me.GENKA = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Keys of the slip currently loaded; MoveDenpyo fills it from the chosen header and resets it
    ''' when loading fails.
    ''' </summary>
    Private Structure typTarget
        Public DATA_NO As Integer
        Public JDATA_NO As Integer
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public MEMO As String

        ''' <summary>
        ''' The defaults are explicit enum members (Kake, SeiqSoto) rather than whatever enum value
        ''' zero would give.
        ''' </summary>
        Public Sub Initialize()
            Me.DATA_NO = 0
            Me.JDATA_NO = 0
            Me.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            Me.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            Me.MEMO = ""
        End Sub
    End Structure

    Private Structure typKjnDate
        Public StartUpSysYmd As String   'システム日付
        Public TaxKjnYmd As String   '税率基準日付
        Public GenkaKjnYmd As String '原価基準日付
        Public ZaikoKjnYmd As String '在庫基準日付

        Public DefaultDenYmd As String   '新規作成時デフォルト伝票日付

        ''' <summary>
        ''' StartUpSysYmd is deliberately not cleared, so the system date captured at start-up
        ''' survives a reset of the other dates.
        ''' </summary>
        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
            Me.DefaultDenYmd = ""
        End Sub
    End Structure

    Private Structure typPreVal
        Public TaxKjnYmd As String   '税率基準日付
        Public GenkaKjnYmd As String '原価基準日付
        Public ZaikoKjnYmd As String '在庫基準日付

        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
        End Sub
    End Structure

    Private Structure typNounyuKnskInitJoken
        Public JigyouCd As String
        Public TokskCd As String
        Public Sub Initialize()
            JigyouCd = ""
            TokskCd = ""
        End Sub
    End Structure
    Private Structure typHinKnskInitJoken
        Public JigyouCd As String
        Public TokskCd As String
        Public Sub Initialize()
            JigyouCd = ""
            TokskCd = ""
        End Sub
    End Structure

#End Region

#Region "メンバー変数"

    '================================================================================
    '-----------------#単発ビジネスロジック#

    '================================================================================
    '-----------------#業務ロジック#

    '================================================================================
    '-----------------#ロット処理#
#End Region

#Region "メンバーメソッド"

#Region "伝票移動"
    ''' <summary>
    ''' 移動処理（単独処理、前伝票、後伝票）
    ''' </summary>
    ''' <param name="PI_ZengoFl">前後（0:前,1:後）</param>
    ''' <remarks></remarks>
    Private Sub MoveDenpyo(PI_ZengoFl As Integer)
        ' Collects any user-facing message; the Finally block shows it once, so every Exit Sub
        ' path that set it still reports to the user.
        Dim strMsg As String = ""
        Try


            Dim IntRet As Integer
            Dim ArrUriHd As New List(Of CLS_D11_Uri.gtypUriHd)
            Dim SB As New StringBuilder
            Dim DS As DataSet = Nothing
            Dim strSansyoDenNo As String = ""
            Dim strSrcDenNo As String = ""
            strSrcDenNo = txtDenNo.Text
            ' A blank slip number becomes "999999999", so "previous" returns the highest stored
            ' number below it. The comparisons are on quoted strings, so ordering is character by
            ' character.
            If strSrcDenNo.Trim = "" Then
                strSrcDenNo = "999999999"
            End If

            ' PI_ZengoFl 0 searches backwards for the nearest lower number; any other value
            ' searches forwards for the nearest higher number.
            If PI_ZengoFl = 0 Then
                SB.Length = 0
                SB.AppendLine("SELECT ")
                SB.AppendLine("DEN_NO ")
                SB.AppendLine("FROM ")
                SB.AppendLine("D11_URI_HD ")
                SB.AppendLine("WHERE ")
                SB.AppendLine("DEN_NO < '" & strSrcDenNo.Replace("'", "''") & "' AND ")
                ' Keeps the sentinel number itself out of the result even if such a row exists.
                SB.AppendLine(" DEN_NO <> '" & 999999999 & "' AND ")
                SB.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                SB.AppendLine("ORDER BY ")
                SB.AppendLine("DEN_NO DESC ")
                DS = New DataSet
                ' Only the first row is read, which under DESC ordering is the closest lower
                ' number. Inv is treated as no earlier slip and aborts with a notice.
                Select Case FK01.gcnnMain.ExecuteAdapter(SB.ToString, DS, "")
                    Case Com01Def.Com01Err.Ok
                        strSansyoDenNo = DS.Tables(0).Rows(0).Item("DEN_NO")
                    Case Com01Def.Com01Err.Inv
                        strMsg = "一番前の伝票です。"
                        Exit Sub
                    Case Else
                        strMsg = "売上データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            Else
                SB.Length = 0
                SB.AppendLine("SELECT ")
                SB.AppendLine("DEN_NO ")
                SB.AppendLine("FROM ")
                SB.AppendLine("D11_URI_HD ")
                SB.AppendLine("WHERE ")
                SB.AppendLine("DEN_NO > '" & strSrcDenNo.Replace("'", "''") & "' AND ")
                SB.AppendLine("DEN_NO <> '" & 999999999 & "' AND ")
                SB.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                SB.AppendLine("ORDER BY ")
                SB.AppendLine("DEN_NO ASC ")
                DS = New DataSet
                ' Mirrors the backward search; under ASC ordering row 0 is the closest higher
                ' number, and Inv means no later slip exists.
                Select Case FK01.gcnnMain.ExecuteAdapter(SB.ToString, DS, "")
                    Case Com01Def.Com01Err.Ok
                        strSansyoDenNo = DS.Tables(0).Rows(0).Item("DEN_NO")
                    Case Com01Def.Com01Err.Inv
                        strMsg = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        strMsg = "売上データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            End If

            ' The move happens only after the target is known. In add or edit modes with F5
            ' enabled, the user must confirm discarding input, and answering anything but Yes
            ' leaves the screen untouched.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                    End If
                    m_Mode = MyMode.Edit_1
                Case MyMode.Delete_1, MyMode.Delete_2
                    m_Mode = MyMode.Delete_1
            End Select

            ' Setting DenNo_Fr and DenNo_To to the same value restricts the load to that one slip
            ' number; newest date and DATA_NO come first.
            With m_clsUri.m_Joken
                .Initialize()
                .DenNo_Fr = strSansyoDenNo
                .DenNo_To = strSansyoDenNo

                .OrderBy = "D11.DEN_YMD DESC, " &
                                "D11.DATA_NO DESC"

            End With

            IntRet = m_clsUri.GetDenpyoLst(ArrUriHd, strMsg, True)

            If IntRet = 0 Then
                Dim IntPtn As Integer = 0
                ' Several headers can share one slip number; the reference screen then picks the
                ' index in IntPtn, otherwise the first (newest) header is used.
                If ArrUriHd.Count > 1 Then

                    '２行以上存在する場合、参照画面を開く
                    ShowSansyoForDenNo(ArrUriHd, IntPtn)
                End If
                With ArrUriHd(IntPtn)
                    txtDenNo.Text = .DEN_NO
                    ' The order number box is filled only when the order-number feature flag is
                    ' on, and m_Target.JDATA_NO follows the same rule.
                    If FK01.gkinoURI_USE_JYUNO = True Then
                        txtJyuNo.Text = .JYU_NO
                        txtJyuNo.Modified = False
                    End If
                    txtTokskCd.Text = .TOKSK_CD
                    ' Resetting Modified makes later Modified checks treat these values as loaded
                    ' rather than typed by the user.
                    txtTokskCd.Modified = False
                    txtTokskNm1.Text = .TOKSK_NM1
                    txtTokskNm2.Text = .TOKSK_NM2
                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                End With
                With m_Target
                    .DATA_NO = ArrUriHd(IntPtn).DATA_NO
                    If FK01.gkinoURI_USE_JYUNO = True Then
                        .JDATA_NO = ArrUriHd(IntPtn).JDATA_NO
                    End If
                    .GENKAKE_FL = ArrUriHd(IntPtn).GENKAKE_FL
                    .TAX_PROC_FL = ArrUriHd(IntPtn).TAX_PROC_FL
                    .MEMO = ArrUriHd(IntPtn).MEMO
                End With

            Else
                ' On a failed load the header and m_Target are cleared, so no stale slip keys
                ' remain.
                txtDenNo.Text = ""
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtTokskCd.Text = ""
                txtTokskCd.Modified = False
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                lblZeiKbn.Text = ""
                m_Target.Initialize()
                ' Return code 15 raises no dialog here. Any other failure shows its message and
                ' clears strMsg, so the Finally block does not show it a second time.
                If IntRet <> 15 Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strMsg = ""
                End If
            End If
            txtDenNo.Modified = False
            lblDenNo_Title.Text = "伝票No"

            ' After loading, add or edit modes end in Edit_2 and delete modes end in Delete_2,
            ' switched through SubModeEdit_2.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    SubModeEdit_2(MyMode.Edit_2)
                Case MyMode.Delete_1, MyMode.Delete_2
                    SubModeEdit_2(MyMode.Delete_2)
            End Select


        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method where the
            ' exception was caught.
            Dim SF As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Returns 0 on success, 15 when no stock row matches, 100 when a multi-lot choice is cancelled
    ''' or the cell is not editable, and -255 on read errors or exceptions, with PO_ErrMsg filled.
    ''' The resolved lot goes into m_MeisaiInput_LotNo, not PO_LotInfo.
    ''' </summary>
    Private Function GetLotRenban(PI_FirstRow As Integer, PI_LOT_NO As String, PI_SUNPOU_1 As Decimal, PI_SUNPOU_2 As Decimal, PI_SUNPOU_3 As Decimal, PI_SUNPOU_4 As Decimal,
                                   ByRef PO_LotInfo As FK13Lot.gtypFK13SelLot, ByRef PO_ErrMsg As String) As Integer
        Dim IntRet As Integer = -255
        ' The serial must be read before PO_LotInfo.Initialize below clears it; a nonzero value
        ' switches the query to lookup by serial.
        Dim IntPtn As Integer = PO_LotInfo.LOT_RENBAN
        Dim DR() As DataRow = Nothing
        Dim IntEditRow As Integer
        Dim CR As Com01Def.Com01Err
        Dim DS As DataSet = Nothing
        Dim IntRowCnt As Integer
        Dim StrMsg As String
        Dim BlnEditable As Boolean = False
        Dim SB As New StringBuilder
        Dim DtLotData As DataSet = Nothing
        Dim strSir_CD As String
        Try

            PO_ErrMsg = ""
            PI_LOT_NO = PI_LOT_NO.Trim

            PO_LotInfo.Initialize()
            strSir_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)

            Dim strHin_JigyoType As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Retu)

            Dim strHin_KikakuType As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Hin_KEIJOU_CD).Dan, m_SpdInfo.Fld(fldId.Hin_KEIJOU_CD).Retu)
            Dim dblATU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu)
            Dim dblHAB As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu)
            Dim dblHUT As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu)
            Dim dblDENSITY As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Kou_HIJYU).Dan, m_SpdInfo.Fld(fldId.Kou_HIJYU).Retu)

            Dim intHaitouKeisanFl As FKDef.genmJurKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Dan, m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Retu), FKDef.genmJurKeiFl)
            ' The grid's INSU value is the fallback unit weight for rows that are not
            ' coil-calculated.
            Dim dblNet As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.INSU).Dan, m_SpdInfo.Fld(fldId.INSU).Retu)

            ''本数
            SB.Length = 0
            ' Sums quantity and weight per warehouse, item, four dimensions and lot. Lot
            ' attributes come from R33 and the warehouse name from M50; ISNULL turns a missing lot
            ' or warehouse row into zeros or empty strings.
            SB.AppendLine(" SELECT  ")
            SB.AppendLine(" R31.SOUKO_CD, ")
            SB.AppendLine(" R31.HIN_CD, ")
            SB.AppendLine(" R31.SUNPOU_1, ")
            SB.AppendLine(" R31.SUNPOU_2, ")
            SB.AppendLine(" R31.SUNPOU_3, ")
            SB.AppendLine(" R31.SUNPOU_4, ")
            SB.AppendLine(" R31.LOT_NO, ")
            SB.AppendLine(" R31.LOT_RENBAN, ")
            SB.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM,  ")
            SB.AppendLine(" ISNULL(R33.LOT_JUR,0) AS LOT_JUR,  ")
            SB.AppendLine(" ISNULL(R33.LOT_INSU,0) AS LOT_INSU,  ")
            SB.AppendLine(" ISNULL(R33.KIKAKU,'') AS KIKAKU,  ")
            SB.AppendLine(" ISNULL(R33.MILL_NO,'') AS MILL_NO,  ")
            SB.AppendLine(" ISNULL(R33.BIKOU,'') AS BIKOU,  ")
            SB.AppendLine(" ISNULL(R33.LOT_IN_YMD,'') AS LOT_IN_YMD,  ")
            SB.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA,  ")
            SB.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA,  ")
            SB.AppendLine(" SUM(SUR) AS INSU, ")
            SB.AppendLine(" SUM(JUR) AS JUR ")
            SB.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")

            SB.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            SB.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND ")
            SB.AppendLine(" R33.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SB.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            SB.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            SB.AppendLine(" M50.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            SB.AppendLine(" WHERE  ")
            ' An Integer in If is true when nonzero, so a known serial is matched directly;
            ' otherwise the trimmed lot number, with quotes doubled, is matched.
            If IntPtn Then
                SB.AppendLine(" R31.LOT_RENBAN =" & IntPtn & " AND   ")
            Else
                SB.AppendLine(" R31.LOT_NO ='" & PI_LOT_NO.Replace("'", "''") & "' AND   ")
            End If

            ' With a serial all four dimensions must match exactly, including zeros. By lot number
            ' a zero dimension acts as a wildcard: SUNPOU_1 = 1.6 with the rest 0 adds only
            ' "R31.SUNPOU_1=1.6".
            If IntPtn Then
                SB.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                SB.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                SB.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                SB.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
            Else
                If PI_SUNPOU_1 <> 0 Then
                    SB.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                End If
                If PI_SUNPOU_2 <> 0 Then
                    SB.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                End If
                If PI_SUNPOU_3 <> 0 Then
                    SB.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                End If
                If PI_SUNPOU_4 <> 0 Then
                    SB.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
                End If
            End If
            ' The company filter has no trailing AND, so it must stay the last WHERE condition
            ' after the optional dimension filters.
            SB.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")

            SB.AppendLine(" GROUP BY  ")
            SB.AppendLine(" R31.SOUKO_CD, ")
            SB.AppendLine(" R31.HIN_CD, ")
            SB.AppendLine(" R31.SUNPOU_1, ")
            SB.AppendLine(" R31.SUNPOU_2, ")
            SB.AppendLine(" R31.SUNPOU_3, ")
            SB.AppendLine(" R31.SUNPOU_4, ")
            SB.AppendLine(" R31.LOT_NO, ")
            SB.AppendLine(" R31.LOT_RENBAN, ")
            SB.AppendLine(" M50.SOUKO_RM, ")
            SB.AppendLine(" R33.LOT_JUR, ")
            SB.AppendLine(" R33.LOT_INSU, ")
            SB.AppendLine(" R33.KIKAKU, ")
            SB.AppendLine(" R33.MILL_NO, ")
            SB.AppendLine(" R33.BIKOU, ")
            SB.AppendLine(" R33.LOT_IN_YMD, ")

            SB.AppendLine(" R33.LOT_SUR_GENTANKA, ")
            SB.AppendLine(" R33.LOT_JUR_GENTANKA ")
            SB.AppendLine(" HAVING ")
            ' Groups whose summed quantity is zero are dropped, so used-up stock never counts as a
            ' match.
            SB.AppendLine(" SUM(R31.SUR)<>0 ")

            DS = New DataSet
            CR = FK01.gcnnMain.ExecuteAdapter(SB.ToString, DS, "")
            ' Inv is reported as code 15 with no message. Other errors leave -255 with a message,
            ' and both paths skip the rest of the Try.
            If CR <> Com01Def.Com01Err.Ok Then
                If CR = Com01Def.Com01Err.Inv Then
                    IntRet = 15
                    Exit Try

                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If
                Exit Try
            End If
            ' Several remaining groups mean the lot number is ambiguous, so the user chooses one
            ' in the lot stock box.
            If DS.Tables(0).Rows.Count > 1 Then

                ''ロット選択画面に遷移する

                Dim LotInfo As New FK13Lot.gtypFK13SelLot
                ' The editability test uses the grid column whose field id is held in
                ' txtEditorStr_Cd.Tag, in this detail row.
                BlnEditable = SpdComm.GetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Dan, m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Retu)
                IntRowCnt = ShowLotZaikoBox(PI_FirstRow, BlnEditable, LotInfo, False, PI_LOT_NO, False)

                ' A choice is accepted only if the cell is editable and the box returns 0. The
                ' chosen lot number goes into the editor and is flagged Modified so it is handled
                ' as new input, with the name editor marked unchanged.
                If BlnEditable = True AndAlso IntRowCnt = 0 Then
                    m_MeisaiInput_LotNo = LotInfo
                    With txtEditorStr_Cd
                        .Text = m_MeisaiInput_LotNo.LOT_NO
                        .Modified = True
                        txtEditorStr_Nm.Modified = False
                    End With
                Else
                    IntRet = 100
                    Exit Try
                End If

            Else


                ' Row 0 is read as the single match; this relies on a result of Ok carrying at
                ' least one row.
                m_MeisaiInput_LotNo.SOUKO_CD = CStr(DS.Tables(0).Rows(0).Item("SOUKO_CD")).Trim
                m_MeisaiInput_LotNo.SOUKO_RM = CStr(DS.Tables(0).Rows(0).Item("SOUKO_RM")).Trim
                m_MeisaiInput_LotNo.HIN_CD = CStr(DS.Tables(0).Rows(0).Item("HIN_CD")).Trim
                m_MeisaiInput_LotNo.LOT_RENBAN = CInt(DS.Tables(0).Rows(0).Item("LOT_RENBAN"))
                m_MeisaiInput_LotNo.LOT_SUR_GENTANKA = CType(DS.Tables(0).Rows(0).Item("LOT_SUR_GENTANKA"), Decimal)
                m_MeisaiInput_LotNo.LOT_JUR_GENTANKA = CType(DS.Tables(0).Rows(0).Item("LOT_JUR_GENTANKA"), Decimal)
                m_MeisaiInput_LotNo.SUNPOU_1 = CType(DS.Tables(0).Rows(0).Item("SUNPOU_1"), Decimal)
                m_MeisaiInput_LotNo.SUNPOU_2 = CType(DS.Tables(0).Rows(0).Item("SUNPOU_2"), Decimal)
                m_MeisaiInput_LotNo.SUNPOU_3 = CType(DS.Tables(0).Rows(0).Item("SUNPOU_3"), Decimal)
                m_MeisaiInput_LotNo.SUNPOU_4 = CType(DS.Tables(0).Rows(0).Item("SUNPOU_4"), Decimal)

                ' For coil rows the unit weight is lot weight divided by lot count, for example
                ' 1200 / 4 = 300. When LOT_INSU is 0 the division is skipped and TANI_JUR keeps
                ' its previous value.
                If intHaitouKeisanFl = FKDef.genmJurKeiFl.Coil Then
                    If CType(DS.Tables(0).Rows(0).Item("LOT_INSU"), Decimal) <> 0 Then
                        dblNet = CType(DS.Tables(0).Rows(0).Item("LOT_JUR"), Decimal) / CType(DS.Tables(0).Rows(0).Item("LOT_INSU"), Decimal)
                        m_MeisaiInput_LotNo.TANI_JUR = dblNet
                    End If
                Else
                    m_MeisaiInput_LotNo.TANI_JUR = dblNet
                End If

            End If

            IntRet = 0

        Catch ex As Exception
            Dim SF As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            ' Each disposal has its own Try, so a failure disposing one DataSet does not stop the
            ' other.
            Try
                If DS IsNot Nothing Then DS.Dispose() : DS = Nothing
            Catch ex As Exception
            End Try
            Try
                If DtLotData IsNot Nothing Then DtLotData.Dispose() : DtLotData = Nothing
            Catch ex As Exception
            End Try
        End Try


        ' IntRet stays -255 unless a path above set 15, 100 or 0 before leaving the Try.
        GetLotRenban = IntRet

    End Function

End Class
