Imports System.Text
Imports System.Reflection
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.FK01

Module MDL_DL15_001

    ''' <summary>
    ''' Section name for every ini key this module reads and writes: the sort order, the single-slip
    ''' preview switch, the two print-on flags and the two saved printer names.
    ''' </summary>
    Private Const INI_SECTION As String = "FRM_DL15_001"

    ''' <summary>
    ''' This title is used as the report document name, as the preview title and temp file name, and
    ''' as the key by which MakeNewPage picks the original's sheets. It is index 0 of the title
    ''' array in PrintJikko_DL15.
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_KENSYU_SEI As String = "検収報告書（正）"
    ''' <summary>
    ''' MakeNewPage matches this title to choose the sheets whose names end in "_控". It is index 1
    ''' in the title array, the same index as the copy's check box and ini keys.
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_KENSYU_HIKAE As String = "検収報告書（控）"

    ''' <summary>
    ''' Sheet for the original when the slip's SIME_TYPE is not Tudo. The copy's sheet names are
    ''' literals inside MakeNewPage.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "検収報告書"    '2022/03/16
    ''' <summary>
    ''' Sheet for the original when SIME_TYPE is Tudo. Only this kind of sheet gets the amount, tax
    ''' and total cells filled.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_TUDO As String = "検収報告書_都度"    '2022/03/16

    ''' <summary>
    ''' Row count passed to Page.Repeat for every page; both sheet kinds use the same value.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 53
    ''' <summary>
    ''' Detail rows per page: counter values 1 to 30 go on page 1, and 31 to 60 on page 2.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 30
    '----------------------------------------------------------------------------
    '検収データの売上明細で、表示するかどうかの区分（PrtOn区分）
    '----------------------------------------------------------------------------
    Public Enum enmHakkoKbn
        ''' <summary>
        ''' All adds no DENHA_FL condition in SubMakeJokenSql, so issued and unissued slips both
        ''' match. Yet adds DENHA_FL = 0 and Already adds DENHA_FL = 1.
        ''' </summary>
        All         '指定なし
        Yet         '未発行
        Already     '発行済み
    End Enum

    '----------------------------------------------------------------------------
    '少数第一位が0の場合の印字方法
    '----------------------------------------------------------------------------
    Public Enum enmInjiDecimalZero
        ''' <summary>
        ''' Nasi takes the Case Else branch of FormatString_Sur and FormatString_Tanka, which drops
        ''' trailing zeros.
        ''' </summary>
        Nasi = 0
        ''' <summary>
        ''' Zero formats through ToEffectiveDigit_Zero with the configured number of decimals, then
        ''' ToCurrency, and keeps that text unchanged.
        ''' </summary>
        Zero = 1
        ''' <summary>
        ''' Space formats through ToEffectiveDigit instead. Initialize uses it as the default before
        ''' the stored setting is read.
        ''' </summary>
        Space = 2
    End Enum

    Public Enum enmMark
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum

    ''' <summary>
    ''' Seibi is written as the constant DATA_TYPE column of the SeibiUri result.
    ''' </summary>
    Public Enum enmMeisaiDataType
        Nyuko = 0
        Seibi = 1
    End Enum

    ''' <summary>
    ''' Print conditions and options for one run. SubMakeJokenSql turns the filter fields into SQL,
    ''' PrintData and PrintDenpyo read the sort and tax-label options, the two formatters read the
    ''' decimal settings, and MakeNewPage reads the registration-number option.
    ''' </summary>
    Structure Joken
        ''' <summary>
        ''' A nonzero value sends SubMakeJokenSql into the single-slip branch. There every filter
        ''' field below is ignored and only KENSYU_DATA_NO is matched.
        ''' </summary>
        Dim SokudenDataNo As Integer                    '速報データNo（これに値がセットされている場合、日付から上の条件は元から存在しない）
        ''' <summary>
        ''' Read only when SokudenDataNo is 0. Yet and Already filter on DENHA_FL, which
        ''' UpdateFl_DENHA_FL sets to 1 after each produced copy.
        ''' </summary>
        Dim HakkoKbn As enmHakkoKbn       '発行区分 
        ''' <summary>
        ''' Both ends of the date range are inclusive. An empty value leaves that end open.
        ''' </summary>
        Dim DenYmdFr As String                          '伝票日付自
        Dim DenYmdTo As String                          '伝票日付至
        Dim TokskCd As String                           '得意先CD
        ''' <summary>
        ''' Matched as a substring of either site name line, ignoring case.
        ''' </summary>
        Dim GenbaNm_Like As String                      '現場名
        ''' <summary>
        ''' Both ends are inclusive, and either one may be empty to leave that end open.
        ''' </summary>
        Dim ChgYmdFr As String                          '変更日自
        Dim ChgYmdTo As String                          '変更日至
        Dim SurInjiDecZero As enmInjiDecimalZero        '数量の少数第一位が0の場合の印字方法
        Dim TankaInjiDecZero As enmInjiDecimalZero      '単価の少数第一位が0の場合の印字方法
        ''' <summary>
        ''' Read by PrintDenpyo for Tudo slips only. When True, each priced line gets a bracketed
        ''' tax label and the per-rate total rows are printed.
        ''' </summary>
        Dim injiKubunKisai As Boolean                   '内税・外税区分を印字する・印字しない If 内税ならTrue
        ''' <summary>
        ''' Read by MakeNewPage, which writes the registration-number cell only for Tudo slips and
        ''' only when this is True.
        ''' </summary>
        Dim injiTaxInvoiceNo As Boolean                 'インボイス番号を印字する・印字しない 
        '----------------------------------------------------------------------------
        '以下は共通条項-----------------------------------------------------------------
        '----------------------------------------------------------------------------
        Dim DenNoFr As String                           '伝票番号自
        Dim DenNoTo As String                           '伝票番号至
        '
        Dim JigyouCd As String                          '事業所CD
        Dim BukaCd As String                            '部課CD
        Dim TanCd As String                             '担当者CD
        Dim HinCd As String                             '品名コード
        Dim HinNm_Like As String                        '品名
        Dim Inpman As String                            '入力者名
        '
        Dim SortTokskCd As Boolean                      'ソート順（得意先CD）
        ''' <summary>
        ''' In the single-slip path this replaces the caller's preview flag. True shows the preview
        ''' dialog and False prints directly.
        ''' </summary>
        Dim SokudenPreviewOn As Boolean                 '速報の時のプレビューon/off
        ''' <summary>
        ''' Resets every field to its default and then loads the four stored print options. JigyouCd
        ''' depends on a shared setting, so a reset condition may still carry an office code.
        ''' </summary>
        Sub Initialize()
            ' Unissued is the starting filter, so a fresh search lists only slips whose DENHA_FL
            ' is still 0.
            Me.HakkoKbn = enmHakkoKbn.Yet  '一旦未発行で
            Me.SokudenDataNo = 0
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.TokskCd = ""
            Me.GenbaNm_Like = ""
            Me.HinCd = ""
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            Me.SurInjiDecZero = enmInjiDecimalZero.Space
            Me.TankaInjiDecZero = enmInjiDecimalZero.Space
            Me.injiKubunKisai = False
            Me.injiTaxInvoiceNo = False
            ' ReadUnyo_Kyoyu writes into m_Joken rather than Me. The four print options therefore
            ' reach this instance only when it is m_Joken itself. The assignments above them are
            ' kept when a stored value cannot be read.
            ReadUnyo_Kyoyu()
        
            Me.DenNoFr = ""
            Me.DenNoTo = ""

            '2012/4/13 事業所CDが共通条項設定ONで【自】グループの担当の事業所だけに表示
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Me.JigyouCd = FK01.gstrInpJigyou
            Else
                Me.JigyouCd = ""
            End If
            Me.BukaCd = ""
            Me.TanCd = ""
            Me.HinCd = ""
            Me.HinNm_Like = ""
            Me.Inpman = ""
            Me.SortTokskCd = False
            ' True by default. In the single-slip path ReadIni_DL15 runs after Initialize and may
            ' set it to False from the ini file.
            Me.SokudenPreviewOn = True
        End Sub
    End Structure

    '保存しない印刷条件(画面項目)の宣言
    Public m_Joken As Joken

    '印刷条件をSQLにATTACHしたもの
    Public m_JokenSql As New StringBuilder

    '印刷エンジン
    Public WithEvents m_XlsxReport1 As New AdvanceSoftware.VBReport8.CellReport

    '請求用Excelテンプレート名
    Private m_ExcelTemplateNm As String

    '印刷中画面
    Public m_frmSyori As FRM_COM09_001 = Nothing

    'データ
    Public m_ds As DataSet
    ''' <summary>
    ''' Filled by GetData_Denpyo with one row per slip. SokudenSyori copies its first row into
    ''' m_dtPrintOn.
    ''' </summary>
    Public m_dtDenpyo As DataTable
    ''' <summary>
    ''' Body lines of the selected slips, one row per inspection body line, with the slip header
    ''' repeated on each row. PrintDenpyo reads it for non-Tudo slips and picks a slip's rows by
    ''' KENSYU_DATA_NO.
    ''' </summary>
    Public m_dtMeisai_Monthly As DataTable
    ''' <summary>
    ''' Sales body lines of Tudo slips, linked through the sales header's KENSYU_DATA_NO. They carry
    ''' the amounts, tax codes and rates that the slip totals and per-rate totals use.
    ''' </summary>
    Public m_dtMeisai_Tudo As DataTable
    ''' <summary>
    ''' Maintenance-detail rows. They are printed under the maintenance heading for non-Tudo slips
    ''' only.
    ''' </summary>
    Public m_dtSyosai As DataTable
    ''' <summary>
    ''' Sales lines printed under the maintenance heading for Tudo slips. Their amounts are added to
    ''' the slip totals and to the per-rate totals.
    ''' </summary>
    Public m_dtSeibiUri As DataTable
    ''' <summary>
    ''' The slips to print and to mark issued. Every detail query builds its IN list from this
    ''' table.
    ''' </summary>
    Public m_dtPrintOn As DataTable
    ''' <summary>
    ''' Base-fee lines of a single sales slip. Each call to GetData_Meisai_UriKihon replaces it, so
    ''' it always holds the lines for the DATA_NO of the last call.
    ''' </summary>
    Public m_dtKihon As DataTable

    ' FlexCell消費税率ごとの集計
    Private m_TotalByZeirit As New List(Of typTotalByZeirit)
    ''' <summary>
    ''' One entry per rate and KAZEI_CD within a single slip.
    ''' </summary>
    Private Structure typTotalByZeirit
        ''' <summary>
        ''' Stored as Decimal but always filled from an Integer rate, so entries group by
        ''' whole-number rates.
        ''' </summary>
        Dim ZEIRIT As Decimal       '消費税率
        Dim KAZEI_CD As String      '減免・課税
        Dim KAZEI_RM As String      '減免・課税
        ''' <summary>
        ''' KIN and ZEI are the two values printed on each total row. KIN goes to the amount cell
        ''' and ZEI to the tax cell.
        ''' </summary>
        Dim KIN As Decimal          '金額
        Dim ZEIOFF As Decimal       '税抜金額
        Dim ZEI As Decimal          '消費税
        Dim IKKATUZEI As Decimal    '一括消費税
        ''' <summary>
        ''' Called by AddToTotalByZeirit before a new entry is filled, so every field starts at zero
        ''' or empty.
        ''' </summary>
        Sub Initialize()
            Me.ZEIRIT = 0
            Me.KAZEI_CD = ""
            Me.KAZEI_RM = ""
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
            Me.IKKATUZEI = 0
        End Sub
    End Structure


    ''' <summary>
    ''' 検収報告書印刷処理関数
    ''' </summary>
    ''' <param name="PI_OwnerForm">呼出元フォーム</param>
    ''' <param name="PI_Sokuden_KensyuDataNo">速報検収データNo</param>
    ''' <param name="PI_Preview">プレビューするか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:エラー</returns>
    ''' <remarks></remarks>
    Public Function PrintJikko_DL15(ByRef PI_OwnerForm As Form, _
                                            PI_Sokuden_KensyuDataNo As Integer, _
                                            PI_Preview As Boolean, _
                                            ByRef PO_ErrMsg As String) As Integer

        ' Stays C_ERROR on every Exit Try. PO_ErrMsg can still be empty when a callee has already
        ' shown its own message box.
        Dim RtnInt As Integer = C_ERROR
        ' Index 0 is the original and index 1 is the copy. CheckZenkaiPrinter fills each entry
        ' with a printer name or leaves it empty, and an empty entry skips that copy in the print
        ' loop.
        Dim strZenkaiPrinter As String() = {"", ""}
        ' Same index order as strZenkaiPrinter and m_chkInsatuOn, so the original is always
        ' produced before the copy.
        Dim strTitle As String() = {C_DOCUMENT_TITLE_KENSYU_SEI, _
                                    C_DOCUMENT_TITLE_KENSYU_HIKAE}

        ' Holds the program id taken from the module name, for example "DL15", and is passed to
        ' GetPgNm.
        Dim strStackMsg As String
        ' Used here only for the template file name, not for a query.
        Dim SQL As String

        Try

            ' Cleared first, so a message from an earlier call does not survive into a run that
            ' fails without setting one.
            PO_ErrMsg = ""

            '-------------------------------------------------
            '速報を処理する場合
            '-------------------------------------------------
            If PI_Sokuden_KensyuDataNo <> 0 Then
                ' SokudenSyori resets m_Joken, reads the ini settings, loads the slip and fills
                ' m_dtPrintOn with that slip's row. A negative result means the slip was not found
                ' or a step failed, and PO_ErrMsg already holds the reason.
                If SokudenSyori(PI_Sokuden_KensyuDataNo, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                ' In the single-slip path the preview choice comes from the SokudenPreviewOn
                ' setting, not from the caller. In the other path m_dtPrintOn and m_chkInsatuOn
                ' must already be filled before this call, since only SokudenSyori sets them in
                ' this module.
                PI_Preview = m_Joken.SokudenPreviewOn
            End If

            ' The template name is built from this module's type name. Example: MDL_DL15_001 gives
            ' DL15, and with a PG_NM of X the file is "FkHb_ListFmtDL15_X.xlsx". Renaming the
            ' module changes both the file name and the C12_PROGRAM lookup.
            strStackMsg = New StackTrace().GetFrame(0).GetMethod().ReflectedType.Name
            strStackMsg = strStackMsg.Replace("MDL_", "").Replace("_001", "")
            ' GetPgNm returns an empty string after showing its own message when the lookup fails.
            ' The file name then ends in "_.xlsx", and the existence check below stops the run.
            SQL = "FkHb_ListFmt" & strStackMsg & "_" & GetPgNm(strStackMsg) & ".xlsx"

            ' Kept module-wide because PrintData sets the report's FileName from it.
            m_ExcelTemplateNm = SQL

            '-----------------------------------
            'Excelテンプレートの存在チェック
            '-----------------------------------
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' Any nonzero result from the check counts as missing. The message shows the full
                ' path that was tried.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '-------------------------------------------------
            '前回のプリンターに設定
            '-------------------------------------------------
            If CheckZenkaiPrinter(PI_Preview, strZenkaiPrinter, PO_ErrMsg) < 0 Then
                ' A negative result means that, in direct-print mode, no printer could be found
                ' for a checked copy. The message box has already been shown, so PO_ErrMsg is
                ' empty here.
                Exit Try
            End If

            '-------------------------------------------------
            '検収月次明細データを取得する
            '-------------------------------------------------
            If GetData_Meisai_Kensyu_Monthly(PO_ErrMsg) < 0 Then
                ' All four detail loads build their IN lists from m_dtPrintOn and add tables to
                ' m_ds. GetData_Denpyo must therefore have created m_ds, and m_dtPrintOn must hold
                ' rows, before this point.
                Exit Try
            End If

            '-------------------------------------------------
            '検収都度明細データを取得する
            '-------------------------------------------------
            If GetData_Meisai_Kensyu_Tudo(PO_ErrMsg) < 0 Then
                ' Both the monthly and the Tudo tables are always loaded. PrintDenpyo chooses
                ' between them for each slip by its SIME_TYPE.
                Exit Try
            End If


            '-------------------------------------------------
            '整備詳細明細データを取得する
            '-------------------------------------------------
            If GetData_Meisai_KensyuSeibi(PO_ErrMsg) < 0 Then
                ' Maintenance-detail rows are loaded for all selected slips, but PrintDenpyo
                ' prints them only for non-Tudo slips.
                Exit Try
            End If


            '-------------------------------------------------
            '整備売上明細データを取得する
            '-------------------------------------------------
            If GetData_Meisai_SeibiUri(PO_ErrMsg) < 0 Then
                ' Any failed load stops the run before a page is drawn. No preview is shown and no
                ' DENHA_FL is changed.
                Exit Try
            End If

            '正と控を両方印刷する
            For ii As Integer = 0 To 1 Step 1
                ' An empty name means the copy was unchecked, or that a preview was requested and
                ' no printer could be found. That copy is then neither drawn nor flagged.
                If strZenkaiPrinter(ii) <> "" Then
                    ' Must be set before PrintData, which starts the document under this name, and
                    ' before MakeNewPage, which picks the sheet by it.
                    m_nowDocNm = strTitle(ii)

                    '印刷中画面
                    m_frmSyori = New FRM_COM09_001(PI_OwnerForm, _
                                                   True, _
                                                   New String() {strTitle(ii) & "　出力中"})

                    ' Each copy prints on its own saved printer by switching the Windows default
                    ' printer. The Finally block restores gstrDefaultPrinterNm even after an error
                    ' or a cancel.
                    FK01_SetDefaultPrinter(strZenkaiPrinter(ii))

                    '-------------------------------------------------
                    '印刷を行う
                    '-------------------------------------------------
                    If PrintData(PO_ErrMsg) < 0 Then
                        ' A cancel from the progress window also lands here. Failures inside
                        ' PrintDenpyo show their own message box and leave PO_ErrMsg empty.
                        Exit Try
                    End If
                    Try
                        ' The progress window is closed before the preview opens, so it does not
                        ' stay in front of the dialog. Errors while closing it are ignored.
                        If Not m_frmSyori Is Nothing Then
                            If PI_OwnerForm IsNot Nothing Then FK01_FncToTopGamen(PI_OwnerForm.Handle, "")
                            m_frmSyori.Close()
                            m_frmSyori = Nothing
                        End If
                    Catch ex As Exception
                    End Try

                    ' The preview form gets the document name, a temp file path built from that
                    ' name, and the printer chosen for this copy.
                    Dim frm As New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, strZenkaiPrinter(ii))

                    '作ったドキュメントをプレビューにセット
                    frm.SetDocument(m_XlsxReport1.GetDocument(m_nowDocNm))

                    ' Preview mode opens the dialog modally, over the owner form when one is
                    ' given. Otherwise the document goes straight to the printer chosen for this
                    ' copy.
                    If PI_Preview Then
                        If PI_OwnerForm IsNot Nothing Then
                            frm.ShowDialog(PI_OwnerForm)
                        Else
                            frm.ShowDialog()
                        End If
                    Else
                        frm.PrintDirect()
                    End If
                    ' The form is disposed after each copy, so the second copy opens a new preview
                    ' form.
                    frm.Dispose()
                    frm = Nothing

                    '-------------------------------------------------
                    'PrtON区分更新
                    '-------------------------------------------------
                    If UpdateFl_DENHA_FL(PO_ErrMsg) < 0 Then
                        ' The flag update runs once per produced copy, after its dialog closes or
                        ' its direct print returns. With both copies the same slips get DENHA_FL =
                        ' 1 twice. A failure here ends the loop before the next copy.
                        Exit Try
                    End If

                End If
            Next


            ' Reached only when every checked copy has been drawn, shown or printed, and flagged.
            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            ' Runs on every exit, so the Windows default printer goes back to gstrDefaultPrinterNm
            ' even after an exception or a cancel.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                If Not m_frmSyori Is Nothing Then
                    If PI_OwnerForm IsNot Nothing Then FK01_FncToTopGamen(PI_OwnerForm.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt
    End Function


    ''' <summary>
    ''' Prepares a single-slip run. It resets the conditions, reads the ini settings, sets the slip
    ''' number, loads the slip list and keeps its first row as the only slip to print.
    ''' PrintJikko_DL15 calls it before the detail queries, which all read m_dtPrintOn.
    ''' </summary>
    Private Function SokudenSyori(PI_Sokuden_dataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim RtnInt As Integer = C_ERROR
        Try
            '--------------------------------------------------
            '初期処理
            '--------------------------------------------------
            PO_ErrMsg = ""
            ' Must come before ReadIni_DL15 and before SokudenDataNo is set, because Initialize
            ' clears SokudenDataNo and resets the sort and preview options.
            m_Joken.Initialize()
            ' The check boxes are created here without a form. ReadIni_DL15 sets their Checked
            ' state, so they must exist before that call.
            m_chkInsatuOn(0) = New Ctl_ColorCheck
            m_chkInsatuOn(1) = New Ctl_ColorCheck
            ' Its result is not checked here. On failure it shows its own message box.
            ReadIni_DL15()
            '--------------------------------------------------
            '条件セット
            '--------------------------------------------------
            m_Joken.SokudenDataNo = PI_Sokuden_dataNo

            '------------------------------------------------------------------------
            'SQL発行
            '------------------------------------------------------------------------
            If GetData_Denpyo(PO_ErrMsg) < 0 Then
                ' With SokudenDataNo set, GetData_Denpyo queries only this slip.
                Exit Try
            End If

            '--------------------------------------------------
            'データ件数チェック
            '--------------------------------------------------
            If m_dtDenpyo.Rows.Count = 0 Then
                ' Zero rows also result when the customer is flagged to print no report, or when
                ' no body line has a printable item, because those two conditions are always part
                ' of the query.
                PO_ErrMsg = "データがありません（検収データ　データNo = " & m_Joken.SokudenDataNo & ")"
                Exit Try
            End If

            'PrtON区分チェック済みの、伝票テーブル内の行に印刷区分をセットする
            m_dtPrintOn = m_dtDenpyo.Clone
            ' Only row 0 is taken, because the query is filtered on a single KENSYU_DATA_NO.
            m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(0))

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt
    End Function

    ''' 
    ''' <summary>
    ''' 検収データ伝票部分を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Denpyo(ByRef PO_ErrMsg As String) As Integer
        ' Builds the slip list from the current conditions and loads it into a new m_ds as table
        ' Denpyo. KENSYU_DATA_NO feeds the IN lists of the detail queries, SIME_TYPE chooses
        ' monthly or Tudo printing, and TOKSK_CD, GENBA_CD and KENSYU_YMD drive the sort in
        ' PrintData.
        Dim SQL As New StringBuilder
        Dim RtnInt As Integer = C_ERROR

        Try
            PO_ErrMsg = ""

            SQL.Length = 0
            ' The ORDER BY is applied by the outer query to the DISTINCT result.
            SQL.AppendLine("SELECT A.* FROM ") '2018/03/23 速度向上のため一端内側のでレクト
            SQL.AppendLine("(")
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" H.KENSYU_NO, ")
            SQL.AppendLine(" H.KENSYU_YMD, ")
            SQL.AppendLine(" H.LEASE_END_YMD, ")
            SQL.AppendLine(" H.KENSYU_DATA_NO, ")
            SQL.AppendLine(" H.TOKSK_CD, ")
            SQL.AppendLine(" H.TOKSK_NM1, ")
            SQL.AppendLine(" H.TOKSK_NM2, ")
            SQL.AppendLine(" H.GENBA_CD, ")
            SQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM, ")
            ' SIME_TYPE falls back to 0 when the customer has no master row. Such slips are
            ' removed by the KENSYU_PRN_FL condition anyway.
            SQL.AppendLine(" IsNull(TK.SIME_TYPE, 0) AS SIME_TYPE, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM1, '') AS GENBA_NM1, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM2, '') AS GENBA_NM2, ")
            SQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")
            ' The second M29_TANTO alias resolves the entry person's name, separate from the
            ' slip's responsible person.
            SQL.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D53_KENSYU_HD AS H ")
            ' The INNER JOIN repeats each slip once per body line, and DISTINCT folds them back to
            ' one row per slip. Slips without any body line are left out.
            SQL.AppendLine(" INNER JOIN D54_KENSYU_BD AS B ON B.KENSYU_DATA_NO = H.KENSYU_DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' HN is joined only so that the item-name and NOUHIN_PRIN_FL conditions in m_JokenSql
            ' can refer to it.
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This must run before m_JokenSql is appended below. Its return value is not checked
            ' here.
            SubMakeJokenSql(PO_ErrMsg)

            SQL.AppendLine("WHERE ")
            ' The conditions refer to the aliases H, B, TK, GE and HN, so those joins must stay in
            ' the FROM clause.
            SQL.Append(m_JokenSql)
            ' The company condition has no trailing AND and closes the chain of conditions from
            ' m_JokenSql.
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(") AS A ")
            SQL.AppendLine(" ORDER BY ")
            ' Newest inspection date first, and within one date the higher data number first.
            SQL.AppendLine(" A.KENSYU_YMD DESC, A.KENSYU_DATA_NO DESC ")

            ' m_ds is recreated here, and the detail queries add their tables to it. This must
            ' therefore run before GetData_Meisai_Kensyu_Monthly, Tudo, KensyuSeibi, SeibiUri and
            ' UriKihon.
            m_ds = New DataSet
            ' A negative result from ExecuteAdapter counts as failure. The table name given here
            ' is the name used to read it back below.
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If

            m_dtDenpyo = m_ds.Tables("Denpyo")

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function


    ''' <summary>
    ''' Rebuilds m_JokenSql from m_Joken on every call. GetData_Denpyo appends the result right
    ''' after WHERE, so the text refers to the aliases H, B, TK, GE and HN of that query.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = C_ERROR
        ' Each condition ends with "AND". The caller appends the company condition last to close
        ' the chain, so any new condition must keep the trailing "AND".
        m_JokenSql.Length = 0


        With m_Joken
            ' These conditions sit in the WHERE clause on LEFT JOINed tables. A slip whose
            ' customer has no M32_TOKSK row, or a line whose item is missing from M52_HIN, is
            ' dropped, because a comparison with NULL is never true.
            m_JokenSql.AppendLine(" TK.KENSYU_PRN_FL <> " & FKDef.genmKensyuPrnFl.Nasi & " AND ")
            ' Because of the body-line join and DISTINCT, a slip is listed when at least one of
            ' its lines has an item with the Common print flag.
            m_JokenSql.AppendLine(" HN.NOUHIN_PRIN_FL = " & FKDef.genmNhnPrnFl.Common & " AND ")
            '
            '速報の場合条件は速報データNoだけ
            '
            If .SokudenDataNo <> Nothing Then
                ' The slip number is an Integer, so it goes into the SQL without quotes or
                ' escaping.
                m_JokenSql.AppendLine(" H.KENSYU_DATA_NO = " & .SokudenDataNo & " AND ")

            Else    '速報でない場合
                '発行済みフラグ
                Select Case .HakkoKbn
                    Case enmHakkoKbn.Yet       '未発行
                        m_JokenSql.AppendLine(" H.DENHA_FL = 0 AND ")
                    Case enmHakkoKbn.Already       '発行済み
                        m_JokenSql.AppendLine(" H.DENHA_FL = 1 AND ")
                End Select

                '伝票日付
                If .DenYmdFr <> Nothing Then
                    m_JokenSql.AppendLine(" H.KENSYU_YMD >= '" & EscSql(.DenYmdFr) & "' AND ")
                End If
                If .DenYmdTo <> Nothing Then
                    m_JokenSql.AppendLine(" H.KENSYU_YMD <= '" & EscSql(.DenYmdTo) & "' AND ")
                End If
                '
                If .TokskCd <> Nothing Then
                    m_JokenSql.AppendLine(" H.TOKSK_CD = '" & EscSql(.TokskCd) & "' AND ")
                End If
                If .GenbaNm_Like <> Nothing Then
                    ' LOWER on both sides makes the match ignore case whatever the column
                    ' collation is. The % on both ends makes it a substring match.
                    m_JokenSql.AppendLine(" (LOWER(GE.GENBA_NM1) LIKE LOWER('%" & EscSql(.GenbaNm_Like) & "%') OR " & _
                                               " LOWER(GE.GENBA_NM2) LIKE LOWER('%" & EscSql(.GenbaNm_Like) & "%')) AND ")
                End If
                If .ChgYmdFr <> Nothing Then
                    ' The change-date range covers whole days: the start gets " 00:00:00" and the
                    ' end gets " 23:59:59" after Com06_DayFmt.
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & EscSql(Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
                End If
                If .ChgYmdTo <> Nothing Then
                    ' Example: if Com06_DayFmt turns ChgYmdTo into a date D, the condition is
                    ' "H.CHG_YMD <= 'D 23:59:59'", so changes made on the last day are included.
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & EscSql(Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
                End If

                If .DenNoFr <> Nothing Then
                    m_JokenSql.AppendLine(" H.KENSYU_NO >= '" & EscSql(.DenNoFr) & "' AND ")
                End If
                If .DenNoTo <> Nothing Then
                    m_JokenSql.AppendLine(" H.KENSYU_NO <= '" & EscSql(.DenNoTo) & "' AND ")
                End If

                If .JigyouCd <> Nothing Then
                    ' JigyouCd may hold the login office set by Initialize, so this condition can
                    ' apply even when the user entered no office.
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & EscSql(.JigyouCd) & "' AND ")
                End If

                If .BukaCd <> Nothing Then
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & EscSql(.BukaCd) & "' AND ")
                End If
                If .TanCd <> Nothing Then
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & EscSql(.TanCd) & "' AND ")
                End If
                '
                If .HinCd <> Nothing Then
                    ' HinCd is compared with the body line's item, so a slip matches when any of
                    ' its lines has this item.
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & EscSql(.HinCd) & "' AND ")
                End If

                If .HinNm_Like <> Nothing Then
                    ' The match is made against the item master's name, not the name stored on the
                    ' body line.
                    m_JokenSql.AppendLine(" (LOWER(HN.HIN_NM) LIKE LOWER('%" & EscSql(.HinNm_Like) & "%')) AND ")
                End If

                If .Inpman <> Nothing Then
                    m_JokenSql.AppendLine(" H.INPMAN = '" & EscSql(.Inpman) & "' AND ")
                End If

                RtnInt = C_OK
            End If

        End With

        Return RtnInt

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に引用符をエスケープする
    ''' </summary>
    Private Function EscSql(ByVal PI_Str As String) As String
        ' Doubling quotes keeps a value inside its SQL string literal: a'b becomes a''b. Nothing
        ' becomes "".
        If PI_Str Is Nothing Then
            Return ""
        End If
        Return PI_Str.Replace("'", "''")
    End Function


    ''' 
    ''' <summary>
    ''' 検収データの【入庫分】月次明細を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Meisai_Kensyu_Monthly(ByRef PO_ErrMsg As String) As Integer
        ' Reads the body lines of the selected slips, with the slip header, site, customer, office
        ' and company columns repeated on every row. PrintDenpyo can therefore take the page
        ' header and the three sales items from the first row of a slip.
        Dim SQL As New StringBuilder
        Dim RtnInt As Integer = C_ERROR

        Try
            PO_ErrMsg = ""

            SQL.Length = 0

            SQL.AppendLine("SELECT ")

            'ヘッダー
            SQL.AppendLine(" H.TOKSK_CD, ")
            SQL.AppendLine(" H.TOKSK_NM1, ")
            SQL.AppendLine(" H.TOKSK_NM2, ")
            SQL.AppendLine(" H.GENBA_CD, ")
            SQL.AppendLine(" IsNull(GE.POST_NO, '') POST_NO , ")
            SQL.AppendLine(" IsNull(GE.ADR1, '') AS ADR1, ")
            SQL.AppendLine(" IsNull(GE.ADR2, '') AS ADR2, ")
            SQL.AppendLine(" H.KENSYU_NO, ")
            SQL.AppendLine(" H.KENSYU_DATA_NO, ")
            SQL.AppendLine(" H.KENSYU_YMD, ")
            SQL.AppendLine(" H.LEASE_END_YMD, ")
            SQL.AppendLine(" H.MEMO, ")
            ' The three HANBAI column groups come from the slip header. PrintMeisai_Hanbai prints
            ' each one whose quantity is not zero.
            SQL.AppendLine(" H.HANBAI_1_HIN_CD, ")      '販売品
            SQL.AppendLine(" H.HANBAI_1_HIN_NM1, ")
            SQL.AppendLine(" H.HANBAI_1_SUR, ")
            SQL.AppendLine(" H.HANBAI_1_TANKA, ")
            SQL.AppendLine(" H.HANBAI_1_BIKOU, ")
            SQL.AppendLine(" H.HANBAI_2_HIN_CD, ")      '販売品
            SQL.AppendLine(" H.HANBAI_2_HIN_NM1, ")
            SQL.AppendLine(" H.HANBAI_2_SUR, ")
            SQL.AppendLine(" H.HANBAI_2_TANKA, ")
            SQL.AppendLine(" H.HANBAI_2_BIKOU, ")
            SQL.AppendLine(" H.HANBAI_3_HIN_CD, ")      '販売品
            SQL.AppendLine(" H.HANBAI_3_HIN_NM1, ")
            SQL.AppendLine(" H.HANBAI_3_SUR, ")
            SQL.AppendLine(" H.HANBAI_3_TANKA, ")
            SQL.AppendLine(" H.HANBAI_3_BIKOU, ")

            '明細
            SQL.AppendLine(" B.KENSYU_MEI_SEQ, ")
            ' The line's own lease end is renamed so PrintMeisai_Nyuko can compare it with the
            ' slip's LEASE_END_YMD.
            SQL.AppendLine(" B.LEASE_END_YMD AS LEASE_END_YMD_Mei, ")
            SQL.AppendLine(" B.HIN_CD, ")
            SQL.AppendLine(" B.HIN_NM1, ")
            SQL.AppendLine(" B.KIKAKU, ")
            SQL.AppendLine(" B.SUR, ")
            SQL.AppendLine(" B.BIKOU, ")

            ' The MESSON and ZENSON columns describe up to two extra items per body line.
            ' PrintDenpyo prints each one as its own row when its quantity is not zero.
            SQL.AppendLine(" B.MESSON_SUR, ")
            SQL.AppendLine(" B.MESSON_HIN_CD, ")
            SQL.AppendLine(" B.MESSON_HIN_NM, ")
            SQL.AppendLine(" B.MESSON_TANKA, ")
            SQL.AppendLine(" B.MESSON_BIKOU, ")
            SQL.AppendLine(" IsNull(HNS_Messon.HIN_SYU_RM,'') AS MESSON_HIN_SYU_RM, ")

            SQL.AppendLine(" B.ZENSON_SUR, ")
            SQL.AppendLine(" B.ZENSON_HIN_CD, ")
            SQL.AppendLine(" B.ZENSON_HIN_NM, ")
            SQL.AppendLine(" B.ZENSON_TANKA, ")
            SQL.AppendLine(" B.ZENSON_BIKOU, ")
            SQL.AppendLine(" IsNull(HNS_Zenson.HIN_SYU_RM,'') AS ZENSON_HIN_SYU_RM, ")

            ' KENSYU_TANKA is always 0 in this result.
            SQL.AppendLine(" 0 AS KENSYU_TANKA, ")
            SQL.AppendLine(" IsNull(HN.HIN_NM, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            ' CO is joined only on the company code, so every row carries the same own-company
            ' name for the page header.
            SQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            SQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")

            SQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")

            SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM, ")
            SQL.AppendLine(" IsNull(TK.SIME_TYPE, 0) AS SIME_TYPE, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM1, '') AS GENBA_NM1, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM2, '') AS GENBA_NM2, ")
            ' The contact name falls back from the site master to the customer master, and then to
            ' empty. MakeNewPage writes no contact cell when it is empty.
            SQL.AppendLine(" IsNull(GE.GOTANTOU, IsNull(TK.GOTANTOU, '')) AS GOTANTOU, ")

            ' Empty when the customer has no print override for the item. PrintMeisai_Nyuko then
            ' uses the item's own code and name.
            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1 ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D53_KENSYU_HD AS H ")
            SQL.AppendLine(" INNER JOIN D54_KENSYU_BD AS B ON B.KENSYU_DATA_NO = H.KENSYU_DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Both joins use fixed kind codes, so every row gets the same two labels. They feed
            ' the bracketed text printed for MESSON and ZENSON lines.
            SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS_Messon ON HNS_Messon.HIN_SYU_CD = '051' AND HNS_Messon.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS_Zenson ON HNS_Zenson.HIN_SYU_CD = '052' AND HNS_Zenson.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine("WHERE ")
            ' The IN list is built from m_dtPrintOn. Example: slips 12 and 15 give "IN (12,15)".
            ' With no rows the list becomes "IN ()", which SQL Server rejects, so m_dtPrintOn must
            ' hold at least one row before any detail query runs.
            Dim strDenNos As String = ""
            For ii As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If ii = 0 Then
                    strDenNos = m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                Else
                    strDenNos = strDenNos & "," & m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                End If
            Next
            SQL.AppendLine(" (H.KENSYU_DATA_NO IN (" & strDenNos & ")) AND  ")

            ' A body line whose item has no master row is dropped, because the NULL flag never
            ' equals Common.
            SQL.AppendLine(" HN.NOUHIN_PRIN_FL = " & FKDef.genmNhnPrnFl.Common & " AND ")
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(" ORDER BY ")
            ' PrintDenpyo selects a slip's rows again with its own order, item code then body
            ' sequence, so this order affects only the table itself.
            SQL.AppendLine(" H.KENSYU_YMD DESC, H.KENSYU_DATA_NO DESC, B.HIN_CD ASC ")

            ' Removing the old table first keeps a second run from filling rows into the table
            ' left by the previous run. Remove throws when the table is absent, and that is
            ' ignored.
            Try
                m_ds.Tables.Remove("Meisai_Monthly")
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, "Meisai_Monthly") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました(月次)（入庫分　検収データ）"
                Exit Try
            End If

            m_dtMeisai_Monthly = m_ds.Tables("Meisai_Monthly")

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' 
    ''' <summary>
    ''' 検収データの【入庫分】都度明細を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Meisai_Kensyu_Tudo(ByRef PO_ErrMsg As String) As Integer
        ' Reads the sales body lines of Tudo slips. The sales header carries the inspection slip's
        ' KENSYU_DATA_NO, which links these rows to the slip. KH and KB add the inspection header
        ' and body values where they exist.
        Dim SQL As New StringBuilder
        Dim RtnInt As Integer = C_ERROR

        Try
            '
            PO_ErrMsg = ""

            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" H.TOKSK_CD, ")
            SQL.AppendLine(" H.TOKSK_NM1, ")
            SQL.AppendLine(" H.TOKSK_NM2, ")
            SQL.AppendLine(" H.GENBA_CD, ")
            ' TAX_PROC_FL decides in PrintDenpyo whether the tax total cell is filled.
            SQL.AppendLine(" H.TAX_PROC_FL, ")
            SQL.AppendLine(" IsNull(GE.POST_NO, '') POST_NO , ")
            SQL.AppendLine(" IsNull(GE.ADR1, '') AS ADR1, ")
            SQL.AppendLine(" IsNull(GE.ADR2, '') AS ADR2, ")

            ' DATA_NO and MEI_SEQ identify the sales line. PrintDenpyo uses DATA_NO to load the
            ' sales slip's base-fee lines and MEI_SEQ to match one of them to this line.
            SQL.AppendLine(" B.DATA_NO, ")
            SQL.AppendLine(" B.MEI_SEQ, ")
            SQL.AppendLine(" B.LINE_NO, ")
            SQL.AppendLine(" B.HIN_CD, ")
            SQL.AppendLine(" B.HIN_NM1, ")
            SQL.AppendLine(" B.KIKAKU, ")
            SQL.AppendLine(" B.SUR, ")
            SQL.AppendLine(" B.BIKOU, ")
            SQL.AppendLine(" B.TANKA, ")
            SQL.AppendLine(" B.ZEIOFF, ")
            SQL.AppendLine(" B.IKKATUZEI, ")
            SQL.AppendLine(" B.KIN, ")
            ' KIKAN_FROM and KIKAN_TO print as the billing period on every Tudo line, including
            ' system-use kinds.
            SQL.AppendLine(" B.KIKAN_FROM, ")
            SQL.AppendLine(" B.KIKAN_TO, ")
            SQL.AppendLine(" B.NISSU, ")
            SQL.AppendLine(" B.ZEI, ")
            SQL.AppendLine(" B.KAZEI_CD, ")
            SQL.AppendLine(" B.ZEIRIT, ")

            ' The guaranteed days come from the order body line linked by JDATA_NO and JMEI_SEQ.
            ' The value is 0 when there is no such line.
            SQL.AppendLine(" IsNull(JB.HOSYO_NISSU, 0) AS HOSYO_NISSU, ")
            SQL.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            ' A line without a kind master gets the Hanbai value, both here and in the WHERE
            ' condition below.
            SQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, " & FKDef.genmHinSyuBnr.Hanbai & ") AS HIN_SYU_BNR, ")

            ' Sales lines without a matching inspection header get KENSYU_DATA_NO 0, so
            ' PrintDenpyo never selects them.
            SQL.AppendLine(" ISNULL(KH.KENSYU_NO,0) AS KENSYU_NO, ")
            SQL.AppendLine(" ISNULL(KH.KENSYU_DATA_NO,0) AS KENSYU_DATA_NO, ")
            SQL.AppendLine(" ISNULL(KH.KENSYU_YMD,'') AS KENSYU_YMD, ")
            SQL.AppendLine(" ISNULL(KH.LEASE_END_YMD,'') AS LEASE_END_YMD,  ")
            SQL.AppendLine(" ISNULL(KH.MEMO,'') AS MEMO,  ")
            SQL.AppendLine(" ISNULL(KB.LEASE_END_YMD,'') AS LEASE_END_YMD_Mei, ")

            SQL.AppendLine(" IsNull(HN.HIN_NM, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            ' The registration number is carried on every row, so MakeNewPage can print it from
            ' the row it is given.
            SQL.AppendLine(" IsNull(CO.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")
            SQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")

            SQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")

            ' KAZEI_RM is the tax label printed in brackets on each line and on the per-rate total
            ' rows.
            SQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            SQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")

            SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM, ")
            SQL.AppendLine(" IsNull(TK.SIME_TYPE, 0) AS SIME_TYPE, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM1, '') AS GENBA_NM1, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM2, '') AS GENBA_NM2, ")
            SQL.AppendLine(" IsNull(GE.GOTANTOU, IsNull(TK.GOTANTOU, '')) AS GOTANTOU, ")

            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1 ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D11_URI_HD AS H ")
            ' Only lines with GYO_SYU_FL = 0 are read here. Base-fee lines are read per sales slip
            ' by GetData_Meisai_UriKihon.
            SQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.GYO_SYU_FL = 0 AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' KH is joined through the sales header, and KB through the sales body's own
            ' inspection data number and sequence.
            SQL.AppendLine(" LEFT JOIN D53_KENSYU_HD AS KH ON KH.KENSYU_DATA_NO = H.KENSYU_DATA_NO AND KH.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN D54_KENSYU_BD AS KB ON KB.KENSYU_DATA_NO = B.KENSYU_DATA_NO AND KB.KENSYU_MEI_SEQ = B.KENSYU_MEI_SEQ AND KB.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON JB.GYO_SYU_FL = 0 AND JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The tax master join uses only the tax code and the sales division, with no company
            ' condition.
            SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & FKDef.genmZeiBun.Uri & " ")

            SQL.AppendLine("WHERE ")
            Dim strDenNos As String = ""
            For ii As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If ii = 0 Then
                    strDenNos = m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                Else
                    strDenNos = strDenNos & "," & m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                End If
            Next
            ' The IN list is compared with the sales header's KENSYU_DATA_NO, not with an
            ' inspection table.
            SQL.AppendLine(" (H.KENSYU_DATA_NO IN (" & strDenNos & ")) AND  ")



            ' A line with no kind master counts as Hoka. Only kinds at or above Tudo are kept.
            SQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, " & FKDef.genmHinSyuBnr.Hanbai & ") >= " & FKDef.genmHinSyuBnr.Rent_Ikkatu & " AND  ")
            SQL.AppendLine(" HN.NOUHIN_PRIN_FL = " & FKDef.genmNhnPrnFl.Common & " AND ")
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")


            SQL.AppendLine(" ORDER BY ")
            ' PrintDenpyo re-sorts a slip's rows by item code, then DATA_NO and LINE_NO.
            SQL.AppendLine(" H.KENSYU_DATA_NO DESC, B.DATA_NO ASC, B.LINE_NO ASC ")

            Try
                m_ds.Tables.Remove("Meisai_Tudo")
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, "Meisai_Tudo") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました(都度)（入庫分　検収データ）"
                Exit Try
            End If

            m_dtMeisai_Tudo = m_ds.Tables("Meisai_Tudo")

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' 
    ''' <summary>
    ''' 検収データの整備詳細部分を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Meisai_KensyuSeibi(ByRef PO_ErrMsg As String) As Integer
        ' Reads the maintenance-detail lines stored under each inspection body line, together with
        ' the name of that inspection item, for the maintenance section of non-Tudo slips.
        Dim SQL As New StringBuilder
        Dim RtnInt As Integer = C_ERROR

        Try
            '
            PO_ErrMsg = ""

            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            ' The inspection item's own name and its customer override are both carried, so
            ' PrintMeisai_SeibiSyosai can prefer the override in the remark column.
            SQL.AppendLine(" IsNull(B.HIN_NM1, '') AS KENSYU_HIN_NM, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS KENSYU_OUTHIN_NM, ")

            SQL.AppendLine(" B_Seibi.KENSYU_DATA_NO, ")
            SQL.AppendLine(" B_Seibi.KENSYU_MEI_SEQ, ")
            SQL.AppendLine(" B_Seibi.KENSYU_LINE_NO, ")
            ' Every maintenance-detail row gets the same code, gstrSEIBI_HIN_CD.
            SQL.AppendLine(" '" & FK01.gstrSEIBI_HIN_CD & "' AS HIN_CD, ")
            SQL.AppendLine(" B_Seibi.HIN_NM, ")
            SQL.AppendLine(" B_Seibi.SUR, ")
            SQL.AppendLine(" B_Seibi.TANKA, ")
            SQL.AppendLine(" B_Seibi.BIKOU ")

            SQL.AppendLine("FROM ")
            ' Unlike the other detail queries, these rows are not filtered by NOUHIN_PRIN_FL.
            SQL.AppendLine(" D54_KENSYU_BD_SEIBI AS B_Seibi ")
            ' The LEFT JOINs keep a detail row even when its parent body line or header is
            ' missing. The names then come back empty.
            SQL.AppendLine(" LEFT JOIN D54_KENSYU_BD AS B ON ")
            SQL.AppendLine("  B.KENSYU_DATA_NO = B_Seibi.KENSYU_DATA_NO AND ")
            SQL.AppendLine("  B.KENSYU_MEI_SEQ = B_Seibi.KENSYU_MEI_SEQ AND ")
            SQL.AppendLine("  B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN D53_KENSYU_HD AS H ON ")
            SQL.AppendLine("  H.KENSYU_DATA_NO = B_Seibi.KENSYU_DATA_NO AND ")
            SQL.AppendLine("  H.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")


            SQL.AppendLine("WHERE ")
            Dim strDenNos As String = ""
            For ii As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If ii = 0 Then
                    strDenNos = m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                Else
                    strDenNos = strDenNos & "," & m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                End If
            Next
            ' The IN list is compared with the detail table's own KENSYU_DATA_NO.
            SQL.AppendLine(" (B_Seibi.KENSYU_DATA_NO IN (" & strDenNos & ")) AND  ")
            SQL.AppendLine(" B_Seibi.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(" ORDER BY ")
            ' This is also the order PrintDenpyo uses when it selects a slip's rows.
            SQL.AppendLine(" B_Seibi.KENSYU_DATA_NO ASC , B_Seibi.KENSYU_MEI_SEQ ASC , B_Seibi.KENSYU_LINE_NO ASC ")

            Try
                m_ds.Tables.Remove("SeibiSyosai")
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, "SeibiSyosai") < 0 Then
                PO_ErrMsg = "整備詳細データの読み込みに失敗しました"
                Exit Try
            End If

            m_dtSyosai = m_ds.Tables("SeibiSyosai")

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' 
    ''' <summary>
    ''' 検収データの検収売上分を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Meisai_SeibiUri(ByRef PO_ErrMsg As String) As Integer
        ' Reads the sales lines tied to the selected slips through the sales header, and joins
        ' back to the inspection header and body. Sales values carry URI_ prefixes and inspection
        ' values keep their plain names. The Tudo maintenance section prints these rows.
        Dim SQL As New StringBuilder
        Dim RtnInt As Integer = C_ERROR

        Try
            '
            PO_ErrMsg = ""

            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            ' A constant column that tags every row of this result as Seibi.
            SQL.AppendLine(" " & enmMeisaiDataType.Seibi & " AS DATA_TYPE, ")
            SQL.AppendLine(" UH.TOKSK_CD, ")
            SQL.AppendLine(" UH.TOKSK_NM1, ")
            SQL.AppendLine(" UH.TOKSK_NM2, ")
            SQL.AppendLine(" UH.GENBA_CD, ")
            SQL.AppendLine(" IsNull(GE.POST_NO, '') AS POST_NO , ")
            SQL.AppendLine(" IsNull(GE.ADR1, '') AS ADR1, ")
            SQL.AppendLine(" IsNull(GE.ADR2, '') AS ADR2, ")
            SQL.AppendLine(" IsNull(H.KENSYU_NO, 0) AS KENSYU_NO, ")   '2020/04/27 検収のKENSYUデータ番号は、売上データに入っているキレイな値
            SQL.AppendLine(" UH.KENSYU_DATA_NO, ")
            SQL.AppendLine(" IsNull(H.KENSYU_YMD, '') AS KENSYU_YMD, ")
            SQL.AppendLine(" IsNull(H.LEASE_END_YMD, '') AS LEASE_END_YMD, ")
            SQL.AppendLine(" IsNull(H.MEMO, '') AS MEMO, ")

            ' Sales lines with no matching inspection body line get 0 or empty in these columns.
            SQL.AppendLine(" IsNull(B.KENSYU_MEI_SEQ, 0) AS KENSYU_MEI_SEQ, ")
            SQL.AppendLine(" IsNull(B.HIN_CD, '') AS HIN_CD, ")
            SQL.AppendLine(" IsNull(B.HIN_NM1, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(B.KIKAKU, '') AS KIKAKU, ")
            SQL.AppendLine(" IsNull(B.SUR, 0) AS SUR, ")
            SQL.AppendLine(" IsNull(UH.TAX_PROC_FL, '') AS TAX_PROC_FL, ")

            SQL.AppendLine(" IsNull(UB.DATA_NO, 0) AS URI_DATA_NO, ")
            SQL.AppendLine(" IsNull(UB.MEI_SEQ, 0) AS URI_MEI_SEQ, ")
            SQL.AppendLine(" IsNull(UB.LINE_NO, '') AS URI_LINE_NO, ")
            SQL.AppendLine(" IsNull(UB.HIN_CD, '') AS URI_HIN_CD, ")
            SQL.AppendLine(" IsNull(UB.HIN_NM1, '') AS URI_HIN_NM1, ")
            SQL.AppendLine(" IsNull(UB.SUR, 0) AS URI_SUR, ")
            SQL.AppendLine(" IsNull(UB.TANKA, 0) AS URI_TANKA, ")
            SQL.AppendLine(" IsNull(UB.ZEIOFF, 0) AS URI_ZEIOFF, ")
            SQL.AppendLine(" IsNull(UB.IKKATUZEI, 0) AS URI_IKKATUZEI, ")
            SQL.AppendLine(" IsNull(UB.KIN, 0) AS URI_KIN, ")
            SQL.AppendLine(" IsNull(UB.BIKOU, '') AS URI_BIKOU, ")
            SQL.AppendLine(" IsNull(UB.ZEI, 0) AS URI_ZEI, ")
            SQL.AppendLine(" IsNull(UB.KAZEI_CD, '') AS KAZEI_CD, ")
            SQL.AppendLine(" IsNull(UB.ZEIRIT, 0) AS ZEIRIT, ")

            ' Fixed placeholders, so the result has the same period and day columns as the Tudo
            ' detail.
            SQL.AppendLine(" '' AS KIKAN_FROM, ")
            SQL.AppendLine(" '' AS KIKAN_TO, ")
            SQL.AppendLine(" 0 AS URI_NISSU, ")
            SQL.AppendLine(" 0 AS HOSYO_NISSU, ")
            SQL.AppendLine(" '' AS HIN_SYU_RM, ")
            ' HIN_SYU_BNR is always 0 here. The sales line's own kind is in HIN_SYU_BNR_uri.
            SQL.AppendLine("0 AS HIN_SYU_BNR, ")
            ' PrintMeisai_SeibiUri compares HIN_SYU_BNR_uri with Messon to choose the remark text.
            SQL.AppendLine(" IsNull(HNS_uri.HIN_SYU_RM, '') AS HIN_SYU_RM_uri, ")
            SQL.AppendLine(" IsNull(HNS_uri.HIN_SYU_BNR, " & FKDef.genmHinSyuBnr.Hanbai & ") AS HIN_SYU_BNR_uri, ")

            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            SQL.AppendLine(" IsNull(CO.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")
            SQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")

            SQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")

            SQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            SQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")

            SQL.AppendLine(" IsNull(TK.TOKSK_NM1, '') AS TOKSK_NM1, ")
            SQL.AppendLine(" IsNull(TK.TOKSK_NM2, '') AS TOKSK_NM2, ")
            SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM, ")
            SQL.AppendLine(" IsNull(TK.SIME_TYPE, 0) AS SIME_TYPE, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM1, '') AS GENBA_NM1, ")
            SQL.AppendLine(" IsNull(GE.GENBA_NM2, '') AS GENBA_NM2, ")

            ' Two print overrides are read. INS_uri is for the sales item and supplies the printed
            ' code and name. INS is for the inspection item and is used in the remark.
            SQL.AppendLine(" IsNull(INS_uri.OUTHIN_CD, '') AS OUTHIN_CD_uri, ")
            SQL.AppendLine(" IsNull(INS_uri.HIN_NM, '') AS OUTHIN_NM1_uri, ")

            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1 ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D11_URI_HD AS UH ")
            SQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The inspection header comes from the sales header's link, and the body from the
            ' sales body's own link.
            SQL.AppendLine(" LEFT JOIN D53_KENSYU_HD AS H ON H.KENSYU_DATA_NO = UH.KENSYU_DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN D54_KENSYU_BD AS B ON B.KENSYU_DATA_NO = UB.KENSYU_DATA_NO AND B.KENSYU_MEI_SEQ = UB.KENSYU_MEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON GE.TOKSK_CD = UH.TOKSK_CD AND GE.GENBA_CD = UH.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN_uri ON HN_uri.HIN_CD = UB.HIN_CD AND HN_uri.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS_uri ON INS_uri.TOKSK_CD = UH.TOKSK_CD AND INS_uri.HIN_CD = UB.HIN_CD AND INS_uri.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS_uri ON HNS_uri.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS_uri.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = UB.KAZEI_CD AND ZE.ZEIBUN = " & FKDef.genmZeiBun.Uri & " ")

            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" UH.JDATA_NO = 0 AND ") 'その売上データの親は、請求データになっていない場合 
            ' The print flag is checked on the sales line's item, not on the inspection item.
            SQL.AppendLine(" HN_uri.NOUHIN_PRIN_FL = " & FKDef.genmNhnPrnFl.Common & " AND ")

            Dim strDenNos As String = ""
            For ii As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If ii = 0 Then
                    strDenNos = m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                Else
                    strDenNos = strDenNos & "," & m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")
                End If
            Next
            ' The IN list is compared with the sales header's KENSYU_DATA_NO.
            SQL.AppendLine(" (UH.KENSYU_DATA_NO IN (" & strDenNos & ")) AND  ")

            ' This condition is on the LEFT JOINed header, so sales slips with no matching
            ' inspection header are dropped.
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")


            SQL.AppendLine(" ORDER BY ")
            ' PrintDenpyo re-sorts a slip's rows by KENSYU_MEI_SEQ, URI_DATA_NO, URI_MEI_SEQ and
            ' URI_LINE_NO.
            SQL.AppendLine(" H.KENSYU_YMD DESC, H.KENSYU_DATA_NO DESC, B.HIN_CD ASC ")

            Try
                m_ds.Tables.Remove("SeibiUri")
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, "SeibiUri") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました（整備売上データ）"
                Exit Try
            End If

            m_dtSeibiUri = m_ds.Tables("SeibiUri")

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' 
    ''' <summary>
    ''' 売上データの基本料を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' 
    Public Function GetData_Meisai_UriKihon(ByVal PI_UriDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Loads the base-fee lines of one sales slip into table Kihon. PrintDenpyo calls it once
        ' per priced Tudo line, so each such line costs one query.
        Dim SQL As New StringBuilder
        Const tblUriKihon As String = "Kihon"
        Dim RtnInt As Integer = C_ERROR

        Try
            '
            PO_ErrMsg = ""

            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" IsNull(UB.MEI_SEQ, 0) AS URI_MEI_SEQ, ")
            SQL.AppendLine(" IsNull(UB.HIN_NM1, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(UB.TANKA, 0) AS URI_TANKA, ")
            SQL.AppendLine(" IsNull(UB.SUR, 0) AS URI_SUR, ")
            SQL.AppendLine(" IsNull(UB.ZEIOFF, 0) AS URI_ZEIOFF, ")
            SQL.AppendLine(" IsNull(UB.IKKATUZEI, 0) AS URI_IKKATUZEI, ")
            SQL.AppendLine(" IsNull(UB.ZEI, 0) AS URI_ZEI, ")
            SQL.AppendLine(" IsNull(UB.KIN, 0) AS URI_KIN ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D12_URI_BD AS UB ")
            SQL.AppendLine(" WHERE ")
            ' Returns only the base-fee lines of one sales slip, replacing the previous Kihon
            ' table.
            SQL.AppendLine("UB.GYO_SYU_FL = " & FKDef.genmGyoSyuFl.KihonLine & " AND ")
            ' The DATA_NO is an Integer and goes in without quotes.
            SQL.AppendLine("UB.DATA_NO = " & PI_UriDataNo & " AND ")
            SQL.AppendLine("UB.KAISYA_CD = '" & gstrKaiCd & "' ")

            Try
                ' Removing the previous Kihon table keeps m_dtKihon limited to the lines of the
                ' sales slip asked for.
                m_ds.Tables.Remove(tblUriKihon)
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(SQL.ToString, m_ds, tblUriKihon) < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました（基本料）"
                Exit Try
            End If

            ' PrintDenpyo reads it right after this call and matches rows to a line by
            ' URI_MEI_SEQ.
            m_dtKihon = m_ds.Tables(tblUriKihon)

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' 検収報告書発行フラグを更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateFl_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
        ' Marks every slip in m_dtPrintOn as issued inside one transaction. Each header is read
        ' first and then updated to DENHA_FL = 1. PrintJikko_DL15 calls it after each produced
        ' copy.
        Dim strSql As New StringBuilder
        Dim ComRtn As Com01Def.Com01Err = Nothing
        Dim RtnInt As Integer = C_ERROR
        ' True while a transaction is open and not yet committed. The Finally block uses it to
        ' decide whether to roll back.
        Dim blnTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            '-----------------------------------------------------
            'トランザクション処理開始
            '-----------------------------------------------------
            ComRtn = gcnnMain.BeginTrans()
            ' Nothing is updated when the transaction cannot start.
            If ComRtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True


            ' All slips are flagged in one transaction. One failure rolls back every flag set in
            ' this call.
            For ii As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                ' The slip number is converted to text and put into the SQL without quotes.
                Dim strDataNo As String = m_dtPrintOn.Rows(ii).Item("KENSYU_DATA_NO")

                '-----------------------------------------------------
                '検収データのロック取得
                '-----------------------------------------------------
                strSql.Length = 0

                ' The header is read first inside the transaction. LockErr or Inv from this read
                ' stops the update, and the message names the slip number.
                strSql.AppendLine("SELECT CNTER" & " FROM D53_KENSYU_HD WHERE KENSYU_DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                Dim ds As New DataSet
                ' The empty table name keeps the read result only in the local DataSet. Only the
                ' status code is used.
                ComRtn = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

                If ComRtn <> Com01Def.Com01Err.Ok Then
                    Select Case ComRtn
                        Case Com01Def.Com01Err.LockErr  'ロックエラー
                            PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。" & _
                                        "（検収データ　検収データNo= " & strDataNo & "）"
                        Case Com01Def.Com01Err.Inv      'データがすでに無い
                            PO_ErrMsg = "他の端末または他の処理により削除されています。" & _
                                        "（検収データ　検収データNo= " & strDataNo & "）"
                        Case Else
                            PO_ErrMsg = "検収データのロックに失敗しました。" & _
                                        "（検収データ　検収データNo= " & strDataNo & "）"
                    End Select
                    ' Leaving here skips the Commit, so the Finally block rolls back every slip
                    ' already updated in this call.
                    Exit Try
                End If

                ' The read result is not used beyond the status check above.
                ds.Dispose()
                ds = Nothing

                '-----------------------------------------------------
                '検収データを更新
                '-----------------------------------------------------
                strSql.Length = 0

                ' DENHA_FL = 1 is the value that the Yet condition (DENHA_FL = 0) in
                ' SubMakeJokenSql excludes.
                strSql.AppendLine("UPDATE D53_KENSYU_HD SET DENHA_FL = 1 WHERE KENSYU_DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                ' Only an Ok result continues. Any other code ends the call and rolls back.
                ComRtn = gcnnMain.RunSql(strSql.ToString, 0)
                If ComRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "検収報告書発行フラグの更新に失敗しました"
                    Exit Try
                End If

            Next

            ' Reached only after every slip has been updated.
            gcnnMain.Commit()
            blnTrans = False


            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally

            ' Rolls back only when the transaction was started and has not been committed.
            If RtnInt <> C_OK And blnTrans Then
                gcnnMain.RollBack()
                blnTrans = False
            End If

        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Loads the four print options stored under "D53" in the shared operation settings into
    ''' m_Joken. Each numeric read has its own Try, so a bad quantity setting does not stop the
    ''' unit-price or flag reads.
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        Dim strSubName As String = ""

        Try

            Dim wk As String = ""
            FK01_GetUnyoInfoOne("D53", "", "SUR_INJI_DEC_ZERO", wk, strSubName, "", "", "")
            Try
                ' CInt throws on an empty or non-numeric value, so the value set before the call
                ' is kept. CType does not check the enum range, so a stored number outside 0 to 2
                ' is kept as it is, and formatting then falls to its Case Else branch.
                m_Joken.SurInjiDecZero = CType(CInt(wk), enmInjiDecimalZero)
            Catch ex As Exception
            End Try
            ' wk is cleared before each read, so a key that leaves wk untouched does not reuse the
            ' previous key's value.
            wk = ""
            FK01_GetUnyoInfoOne("D53", "", "TANKA_INJI_DEC_ZERO", wk, strSubName, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(CInt(wk), enmInjiDecimalZero)
            Catch ex As Exception
            End Try
            wk = ""

            FK01_GetUnyoInfoOne("D53", "", "INJI_KUBUN_KISAI", wk, strSubName, "", "", "")
            ' Any stored value other than "0", including an empty one, turns the option on.
            If wk = "0" Then
                m_Joken.injiKubunKisai = False
            Else
                m_Joken.injiKubunKisai = True
            End If
            wk = ""

            FK01_GetUnyoInfoOne("D53", "", "INJI_TAXINVOICE_NO", wk, strSubName, "", "", "")
            ' Same rule as the tax-label option: only "0" turns the registration number off.
            If wk = "0" Then
                m_Joken.injiTaxInvoiceNo = False
            Else
                m_Joken.injiTaxInvoiceNo = True
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the four print options back under the same keys. Enum values are stored as their
    ''' numbers and flags as "1" or "0", which ReadUnyo_Kyoyu reads back to the same values. Errors
    ''' are ignored without a message.
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        Dim strSubName As String = ""
        Try
            ' Example: Space is stored as "2" and Zero as "1".
            FK01_WriteUnyoInfo("D53", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strSubName, True, True, "", "", "")
            FK01_WriteUnyoInfo("D53", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strSubName, True, True, "", "", "")
            If m_Joken.injiKubunKisai = True Then
                FK01_WriteUnyoInfo("D53", "", "INJI_KUBUN_KISAI", "1", strSubName, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("D53", "", "INJI_KUBUN_KISAI", "0", strSubName, True, True, "", "", "")
            End If
            If m_Joken.injiTaxInvoiceNo = True Then
                FK01_WriteUnyoInfo("D53", "", "INJI_TAXINVOICE_NO", "1", strSubName, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("D53", "", "INJI_TAXINVOICE_NO", "0", strSubName, True, True, "", "", "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    '印刷中の書類名
    Private m_nowDocNm As String

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintData(ByRef PO_ErrMsg As String) As Integer
        ' Draws every slip of m_dtPrintOn into one report document named m_nowDocNm, using the
        ' template named in m_ExcelTemplateNm. PrintDenpyo gives each slip its own pages.
        Dim RtnInt As Integer = C_ERROR

        Try
            PO_ErrMsg = ""

            ' The bar maximum is the number of slips, and the bar advances once per slip.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            '-------------------------------------------------
            '印刷順リプレース
            '-------------------------------------------------
            Dim arrDenpyoRow() As DataRow

            ' Select returns the rows in a new array. m_dtPrintOn keeps its own order, which is
            ' also the order UpdateFl_DENHA_FL uses.
            If m_Joken.SortTokskCd Then '得意先Cd順
                ' Customer order groups the slips by customer and then site, newest first within
                ' each site.
                arrDenpyoRow = m_dtPrintOn.Select("", "TOKSK_CD ASC, GENBA_CD ASC, KENSYU_YMD DESC, KENSYU_DATA_NO DESC ")
            Else
                arrDenpyoRow = m_dtPrintOn.Select("", "KENSYU_YMD DESC, KENSYU_DATA_NO DESC ")

            End If

            With m_XlsxReport1
                ' The template path is set before the document is started.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                .Report.Start(m_nowDocNm)  'documentのstartメソッドを実行していないと、pageのendメソッドが取れない
                .Report.File()

                ' A slip with no printable detail rows draws nothing but still moves the progress
                ' bar on.
                For ii As Integer = 0 To arrDenpyoRow.Length - 1

                    ' SIME_TYPE from the slip row decides whether the monthly or the Tudo detail
                    ' table is used.
                    If PrintDenpyo(CInt(arrDenpyoRow(ii).Item("KENSYU_DATA_NO")), CInt(arrDenpyoRow(ii).Item("SIME_TYPE"))) < 0 Then
                        ' PrintDenpyo shows its own message box, so PO_ErrMsg stays empty on this
                        ' exit.
                        Exit Try
                    End If

                    If m_frmSyori IsNot Nothing Then
                        ' Advances the progress bar by one slip.
                        m_frmSyori.CountUp(0)

                        ' DoEvents lets the progress window handle a cancel click between slips. A
                        ' cancel returns an error, so no preview is shown and no flag is updated.
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next


                ' After a normal finish, the Finally block calls Page.End and Report.End again.
                ' Any exception from those extra calls is swallowed.
                .Report.End()

            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            ' A page or document left open by an early exit is closed here. Errors are ignored so
            ' that PO_ErrMsg keeps the first failure.
            Try
                m_XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                m_XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt
    End Function


    ''' <summary>
    ''' １伝票印刷関数
    ''' </summary>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_SimeType">締めタイプ</param>
    ''' <returns>0:正常、正常以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function PrintDenpyo(PI_DataNo As Integer, PI_SimeType As FKDef.genmSimeType) As Integer
        ' Row index within the current page. MakeNewPage sets it to 0 when a page opens, and it
        ' advances by one after each printed row.
        Dim cy As Integer       '明細の印字行
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = C_ERROR

        ' Base-fee lines that match the current Tudo line by sales MEI_SEQ.
        Dim drsKihon() As DataRow

        ' page counts detail rows and intLine counts pages, as the declaration comments say. They
        ' are passed to MakeNewPage in that order.
        Dim page As Integer       '明細行の連番（改ページ判定用）
        Dim intLine As Integer    'ページ番号
        ' Sums the tax-excluded amounts of the slip's Tudo lines, base fees and maintenance sales
        ' lines. It is printed only for Tudo slips.
        Dim totalZeioff As Decimal = 0
        ' Sums IKKATUZEI of the same rows. It feeds the tax total and the grand total.
        Dim totalZei As Decimal = 0

        Dim drsNyuko As DataRow() = Nothing
        Dim drsSyosai As DataRow() = Nothing
        Dim drsSeibiUri As DataRow() = Nothing

        Try


            ' The per-rate totals belong to one slip. Clearing them here keeps one slip's totals
            ' out of the next slip.
            m_TotalByZeirit.Clear()

            With m_XlsxReport1

                ' PI_SimeType comes from the slip row and chooses which detail table is read.
                If PI_SimeType = FKDef.genmSimeType.Tudo Then
                    ' Tudo rows are ordered by item code, then sales DATA_NO and LINE_NO.
                    drsNyuko = m_dtMeisai_Tudo.Select("KENSYU_DATA_NO =" & PI_DataNo, "HIN_CD ASC, DATA_NO ASC, LINE_NO ASC  ")
                Else
                    ' Monthly rows are ordered by item code, then body sequence.
                    drsNyuko = m_dtMeisai_Monthly.Select("KENSYU_DATA_NO =" & PI_DataNo, "HIN_CD ASC, KENSYU_MEI_SEQ ASC ")
                End If

                ' A slip with no printable lines gets no page at all and still returns success.
                If drsNyuko Is Nothing OrElse drsNyuko.Length = 0 Then
                    RtnInt = C_OK
                    Exit Try
                End If

                ' SIME_TYPE in the detail rows comes from the same customer master column as in
                ' the slip row, so this test agrees with PI_SimeType.
                If CInt(drsNyuko(0).Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                    ' The base-fee lines of the first row's sales DATA_NO are loaded here. Each
                    ' row reloads those of its own DATA_NO before the lookup by MEI_SEQ further down.
                    If GetData_Meisai_UriKihon(CInt(drsNyuko(0).Item("DATA_NO")), strErrMsg) < 0 Then
                        Exit Try
                    End If
                End If

                '出力する
                drsSyosai = m_dtSyosai.Select("KENSYU_DATA_NO =" & PI_DataNo, "KENSYU_MEI_SEQ ASC, KENSYU_LINE_NO ASC")
                ' Monthly slips leave drsSeibiUri as Nothing. Only the Tudo branch below reads it.
                If CInt(drsNyuko(0).Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                    drsSeibiUri = m_dtSeibiUri.Select("KENSYU_DATA_NO =" & PI_DataNo, "KENSYU_MEI_SEQ ASC, URI_DATA_NO ASC, URI_MEI_SEQ ASC, URI_LINE_NO ASC")
                End If

                ' For each slip the row counter starts at 1 and the page number at 0. The first
                ' MakeNewPage therefore opens page 1 without ending a page, and page numbers
                ' restart for every slip.
                page = 1
                ' intLine holds the page number despite its name, and MakeNewPage increments it.
                intLine = 0
                ' The page header is filled from the slip's first detail row. 1 Mod 30 = 1
                ' triggers the page.
                MakeNewPage(page, intLine, cy, drsNyuko(0))
                ' The heading takes one counter value, so the first detail line is counter 2 and
                ' page 1 holds 29 detail lines.
                .Cell("**品名１+単品管理番号", 0, cy).Value = "　　　　【　　入　庫　分　　】"
                cy = cy + 1
                page = page + 1

                For ii As Integer = 0 To drsNyuko.Length - 1
                    Dim dr As DataRow = drsNyuko(ii)

                    ' Called before every row. When the row counter reaches 31, 61 and so on, a
                    ' new page starts and cy goes back to 0.
                    MakeNewPage(page, intLine, cy, dr)
                    ' Writes the code, name, quantity and remark columns that both kinds of slip
                    ' share.
                    If PrintMeisai_Nyuko(cy, dr) < 0 Then
                        Exit Try
                    End If

                    ' Only Tudo lines carry amounts, periods and tax data.
                    If CInt(dr.Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then

                        ' Rows of kind shoukisyori or kanryousyori print only the period, plus the
                        ' HIN_SYU_RM text in the amount cell. They add nothing to any total.
                        If CInt(dr.Item("HIN_SYU_BNR")) = FKDef.genmHinSyuBnr.SystemUse OrElse _
                            CInt(dr.Item("HIN_SYU_BNR")) = FKDef.genmHinSyuBnr.SystemUse_Jokyaku Then
                            ' The period is printed in DOT_MD form, with "～" between the two
                            ' dates.
                            .Cell("**請求期間", 0, cy).Value = ToYMDFormat(CStr(dr.Item("KIKAN_FROM")), FORMAT_DATE_TYPE.DOT_MD) & "～" & ToYMDFormat(CStr(dr.Item("KIKAN_TO")), FORMAT_DATE_TYPE.DOT_MD)
                            .Cell("**金額", 0, cy).Value = dr.Item("HIN_SYU_RM")
                        Else
                            ' Writes the period, days, unit price, amount and tax for a normal
                            ' Tudo line.
                            If PrintMeisai_NyukoTudo(cy, dr) < 0 Then
                                Exit Try
                            End If

                            ' The slip totals use ZEIOFF and IKKATUZEI. Rows with a blank KAZEI_CD
                            ' still count here but are left out of the per-rate totals.
                            totalZeioff = totalZeioff + CDec(dr.Item("ZEIOFF"))
                            totalZei = totalZei + CDec(dr.Item("IKKATUZEI"))

                            ' The label goes into the tax column of the current row.
                            If m_Joken.injiKubunKisai = True Then
                                '消費税の内税の場合は「(内税 8%）」
                                If CInt(dr.Item("ZEIRIT")) <> 0 Then
                                    ' Example: KAZEI_RM "X" with rate 8 prints "(X 8%)". With rate
                                    ' 0 it prints "(X)".
                                    .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & " " & CInt(dr.Item("ZEIRIT")) & "%)"
                                Else
                                    ' A zero rate prints only the label in brackets.
                                    .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & ")"
                                End If
                            End If

                            ' Only lines with a tax code are grouped into the per-rate totals.
                            If Trim(CStr(dr.Item("KAZEI_CD"))) <> "" Then
                                AddToTotalByZeirit(CStr(dr.Item("KAZEI_CD")), CStr(dr.Item("KAZEI_RM")), CInt(dr.Item("ZEIRIT")), CDec(dr.Item("KIN")), CDec(dr.Item("ZEIOFF")), CDec(dr.Item("ZEI")), CDec(dr.Item("IKKATUZEI")))
                            End If

                            ' Reloads the base-fee lines for this row's sales slip. On failure the
                            ' slip stops printing.
                            If GetData_Meisai_UriKihon(CInt(dr.Item("DATA_NO")), strErrMsg) < 0 Then
                                Exit Try
                            End If
                            ' A base fee belongs to this line when its URI_MEI_SEQ equals the
                            ' line's MEI_SEQ.
                            drsKihon = m_dtKihon.Select("URI_MEI_SEQ = " & CInt(dr.Item("MEI_SEQ")), "")
                            ' Only the first matching base-fee line is printed.
                            If drsKihon.Length <> 0 Then
                                ' A base-fee line prints on its own row only when its amount is
                                ' not 0. Its tax label and its per-rate entry take the rate and
                                ' KAZEI_CD of the line it belongs to.
                                If CDec(drsKihon(0).Item("URI_KIN")) <> 0 Then
                                    ' The base-fee row gets its own counter value, so it can start
                                    ' a new page. Example: a line at counter 30 pushes its base
                                    ' fee to 31, and 31 Mod 30 = 1 opens the next page.
                                    cy = cy + 1
                                    page = page + 1
                                    ' The page header always comes from the slip's first detail
                                    ' row, wherever the break falls.
                                    MakeNewPage(page, intLine, cy, drsNyuko(0))
                                    If PrintMeisai_Kihon(drsKihon(0), cy) < 0 Then
                                        Exit Try
                                    End If
                                    ' Base-fee amounts are added to the slip totals in the same
                                    ' way as the line itself.
                                    totalZeioff = totalZeioff + CDec(drsKihon(0).Item("URI_ZEIOFF"))
                                    totalZei = totalZei + CDec(drsKihon(0).Item("URI_IKKATUZEI"))

                                    If m_Joken.injiKubunKisai = True Then
                                        '消費税の内税の場合は「(内税 8%）」
                                        If CInt(dr.Item("ZEIRIT")) <> 0 Then
                                            .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & " " & CInt(dr.Item("ZEIRIT")) & "%)"
                                        Else
                                            .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & ")"
                                        End If
                                    End If

                                    If Trim(CStr(dr.Item("KAZEI_CD"))) <> "" Then
                                        AddToTotalByZeirit(CStr(dr.Item("KAZEI_CD")), CStr(dr.Item("KAZEI_RM")), CInt(dr.Item("ZEIRIT")), CDec(drsKihon(0).Item("URI_KIN")), CDec(drsKihon(0).Item("URI_ZEIOFF")), CDec(drsKihon(0).Item("URI_ZEI")), CDec(drsKihon(0).Item("URI_IKKATUZEI")))
                                    End If

                                End If
                            End If
                        End If
                    End If

                    ' Every line, including the system-use kinds, takes one counter value.
                    cy = cy + 1
                    page = page + 1
                Next

                ' drsSeibiUri is filled only for Tudo slips, and only this branch reads it.
                If CInt(drsNyuko(0).Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                    ' For Tudo slips drsSeibiUri was selected above, so it is an array here and
                    ' may be empty. When it is empty, neither the heading nor any row is printed.
                    If drsSeibiUri.Length > 0 Then
                        ' The heading goes through MakeNewPage, so it can open a new page like any
                        ' other row.
                        MakeNewPage(page, intLine, cy, drsNyuko(0))
                        .Cell("**品名１+単品管理番号", 0, cy).Value = "　　　　【　　整　備　等　　】"
                        cy = cy + 1
                        page = page + 1
                    End If

                    For ii As Integer = 0 To drsSeibiUri.Length - 1
                        Dim dr As DataRow = drsSeibiUri(ii)

                        MakeNewPage(page, intLine, cy, drsNyuko(0))
                        If PrintMeisai_SeibiUri(cy, dr) < 0 Then
                            Exit Try
                        End If
                        ' Maintenance sales lines add their tax-excluded amount and IKKATUZEI to
                        ' the slip totals.
                        totalZeioff = totalZeioff + CDec(dr.Item("URI_ZEIOFF"))
                        totalZei = totalZei + CDec(dr.Item("URI_IKKATUZEI"))

                        If m_Joken.injiKubunKisai = True Then
                            '消費税の内税の場合は「(内税 8%）」
                            If CInt(dr.Item("ZEIRIT")) <> 0 Then
                                .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & " " & CInt(dr.Item("ZEIRIT")) & "%)"
                            Else
                                .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(dr.Item("KAZEI_RM")) & ")"
                            End If
                        End If

                        ' Grouped under the same rate and tax-code key as the inspection lines.
                        If Trim(CStr(dr.Item("KAZEI_CD"))) <> "" Then
                            AddToTotalByZeirit(CStr(dr.Item("KAZEI_CD")), CStr(dr.Item("KAZEI_RM")), CInt(dr.Item("ZEIRIT")), CDec(dr.Item("URI_KIN")), CDec(dr.Item("URI_ZEIOFF")), CDec(dr.Item("URI_ZEI")), CDec(dr.Item("URI_IKKATUZEI")))
                        End If
                        cy = cy + 1
                        page = page + 1
                    Next

                Else
                    ' The maintenance heading prints if any of the three sales items has a
                    ' quantity, any maintenance-detail row exists, or any line has a MESSON or
                    ' ZENSON quantity.
                    Dim fHanbai As Boolean = False
                    ' The HANBAI quantities are header values repeated on every row, so the first
                    ' row is enough.
                    If CDec(drsNyuko(0).Item("HANBAI_1_SUR")) <> 0 OrElse _
                        CDec(drsNyuko(0).Item("HANBAI_2_SUR")) <> 0 OrElse _
                        CDec(drsNyuko(0).Item("HANBAI_3_SUR")) <> 0 Then
                        fHanbai = True
                    Else
                        ' Any maintenance-detail row for this slip is enough to print the heading.
                        If drsSyosai.Length > 0 Then
                            fHanbai = True
                        Else
                            ' Stops at the first line with a MESSON or ZENSON quantity.
                            For iitm As Integer = 0 To drsNyuko.Length - 1
                                If CDec(drsNyuko(iitm).Item("MESSON_SUR")) <> 0 Or _
                                    CDec(drsNyuko(iitm).Item("ZENSON_SUR")) <> 0 Then
                                    fHanbai = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    '整備詳細データ、売上データがある場合はタイトル行出力
                    If fHanbai = True Then

                        MakeNewPage(page, intLine, cy, drsNyuko(0))
                        .Cell("**品名１+単品管理番号", 0, cy).Value = "　　　　【　　整　備　等　　】"
                        cy = cy + 1
                        page = page + 1

                        ' The three HANBAI column groups come from the slip header, so they are
                        ' read from the first row only.
                        For i As Integer = 1 To 3
                            ' Example: if only HANBAI_2_SUR is not zero, one row is printed for
                            ' item 2, and items 1 and 3 take no row.
                            If CDec(drsNyuko(0).Item("HANBAI_" & i & "_SUR")) <> 0 Then
                                MakeNewPage(page, intLine, cy, drsNyuko(0))
                                If PrintMeisai_Hanbai(intLine, page, cy, i, drsNyuko(0)) < 0 Then
                                    Exit Try
                                End If

                                cy = cy + 1
                                page = page + 1
                            End If
                        Next

                        '明細内に整備、売上の集約が存在する
                        For ii As Integer = 0 To drsNyuko.Length - 1
                            Dim dr As DataRow = drsNyuko(ii)
                            ' One body line may produce a MESSON row, a ZENSON row, both or
                            ' neither.
                            If CDec(dr.Item("MESSON_SUR")) <> 0 Then
                                MakeNewPage(page, intLine, cy, drsNyuko(0))
                                If PrintMeisai_Messon(cy, dr) < 0 Then
                                    Exit Try
                                End If
                                cy = cy + 1
                                page = page + 1
                            End If
                            ' The ZENSON row follows the MESSON row of the same body line.
                            If CDec(dr.Item("ZENSON_SUR")) <> 0 Then
                                MakeNewPage(page, intLine, cy, drsNyuko(0))
                                If PrintMeisai_Zenson(cy, dr) < 0 Then
                                    Exit Try
                                End If
                                cy = cy + 1
                                page = page + 1
                            End If
                        Next

                        '整備詳細データ
                        For ii As Integer = 0 To drsSyosai.Length - 1
                            ' Maintenance-detail rows come last in the section, in body sequence
                            ' and then line order.
                            Dim dr As DataRow = drsSyosai(ii)
                            MakeNewPage(page, intLine, cy, drsNyuko(0))
                            If PrintMeisai_SeibiSyosai(cy, dr) < 0 Then
                                Exit Try
                            End If

                            cy = cy + 1
                            page = page + 1
                        Next
                    End If
                End If

                ' Only the Tudo sheet gets totals. Monthly slips end after their detail rows.
                If CInt(drsNyuko(0).Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                    If m_Joken.injiKubunKisai = True Then
                        ' No entries means that no line had a tax code, so no total rows are
                        ' printed.
                        If m_TotalByZeirit.Count > 0 Then

                            ' One blank row is left after the last detail unless the row counter
                            ' is at a page boundary. Each total row then goes through MakeNewPage
                            ' like a detail row.
                            If page Mod C_DSN_MEISAI_CNT <> 1 Then
                                '次の行に金額項目を表示
                                cy = cy + 1
                                ' Example: with the counter at 13, the blank row moves it to 14
                                ' and the first total row prints there. At 31 no blank row is
                                ' added, and the totals start on the next page.
                                page = page + 1
                            End If

                            For ii As Integer = 0 To m_TotalByZeirit.Count - 1
                                MakeNewPage(page, intLine, cy, drsNyuko(0))

                                ' The number format is set on each total row's cells before the
                                ' values are written.
                                .Cell("**金額", 0, cy).Attr.Format = "#,##0"
                                .Cell("**消費税", 0, cy).Attr.Format = "#,##0"

                                Dim strTaxNm As String = ""
                                If m_TotalByZeirit(ii).ZEIRIT <> 0 Then
                                    ' Example label: KAZEI_RM "X" with rate 10 gives "売上金額 (X
                                    ' 10%)".
                                    strTaxNm = m_TotalByZeirit(ii).KAZEI_RM & " " & m_TotalByZeirit(ii).ZEIRIT & "%"
                                Else
                                    ' A zero rate prints only the tax label.
                                    strTaxNm = m_TotalByZeirit(ii).KAZEI_RM
                                End If

                                .Cell("**品名１+単品管理番号", 0, cy).Value = "売上金額 (" & strTaxNm & ")"
                                ' KIN sums KIN and URI_KIN and ZEI sums ZEI and URI_ZEI, while the
                                ' slip totals below use IKKATUZEI.
                                .Cell("**金額", 0, cy).Value = m_TotalByZeirit(ii).KIN
                                .Cell("**消費税", 0, cy).Value = m_TotalByZeirit(ii).ZEI
                                cy = cy + 1
                                page = page + 1
                            Next
                        End If
                    End If

                    ' These summary cells are addressed by name alone and are written on the page
                    ' open at this point, which is the slip's last page.
                    .Cell("**税抜合計").Attr.Format = "#,##0"
                    .Cell("**税抜合計").Value = totalZeioff

                    ' TAX_PROC_FL exists only in the Tudo result, and this branch runs only for
                    ' Tudo slips. The tax-total cell is filled only for Soto, while the grand
                    ' total always adds totalZei.
                    If CInt(drsNyuko(0).Item("TAX_PROC_FL")) = FKDef.genmTaxProcFl.DenSoto Then
                        .Cell("**消費税合計").Attr.Format = "#,##0"
                        .Cell("**消費税合計").Value = totalZei
                    End If

                    .Cell("**総合計").Attr.Format = "#,##0"
                    ' Example: 10,000 excluding tax and 1,000 of tax print as 11,000.
                    .Cell("**総合計").Value = totalZeioff + totalZei
                End If


                ' Ends the slip's last page. The next slip's first MakeNewPage skips Page.End for
                ' page 1 and relies on this call.
                .Page.End()

            End With


            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            ' Errors are shown here and not passed up, so the caller sees a failure with an empty
            ' PO_ErrMsg.
            If strErrMsg <> "" Then
                ' Every method of this module uses the same message box title.
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' 検収_【入庫分】明細行印字
    ''' </summary>
    ''' <param name="PI_cy"></param>
    ''' <param name="PI_dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintMeisai_Nyuko(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        ' Writes one inspection body line into row PI_cy of the current page, taking the code and
        ' name from the customer override when one is set.
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = C_ERROR

        Try
            With m_XlsxReport1

                ' The customer-specific code and name from M09_TOKSK_HIN_INSATU replace the item's
                ' own code and name when they are set.
                If CStr(PI_dr.Item("OUTHIN_CD")).Trim = "" Then
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("HIN_CD"))
                Else
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("OUTHIN_CD"))
                End If

                If CStr(PI_dr.Item("OUTHIN_NM1")).Trim = "" Then
                    ' Name and specification are joined by one space, so an empty KIKAKU leaves a
                    ' trailing space.
                    .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("HIN_NM1")) & " " & CStr(PI_dr.Item("KIKAKU"))
                Else
                    .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("OUTHIN_NM1")) & " " & CStr(PI_dr.Item("KIKAKU"))
                End If

                ' A zero quantity leaves the cell blank.
                If CDec(PI_dr.Item("SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item("SUR")))
                End If

                Dim buf As String = ""
                ' The lease-stop date shows only when the line's lease end differs from the
                ' slip's.
                If CStr(PI_dr.Item("LEASE_END_YMD")).Trim <> CStr(PI_dr.Item("LEASE_END_YMD_Mei")).Trim Then
                    ' The line's lease end is printed in DOT_MD form, followed by a full-width
                    ' space and "ﾘｰｽ止".
                    buf = ToYMDFormat(CStr(PI_dr.Item("LEASE_END_YMD_Mei")).Trim, FORMAT_DATE_TYPE.DOT_MD) & "　ﾘｰｽ止"
                End If

                ' When buf is empty, the remark begins with a space.
                .Cell("**整備品、整備備考", 0, PI_cy).Value = buf & " " & CStr(PI_dr.Item("BIKOU"))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' 検収_【入庫分】[都度]明細行印字
    ''' </summary>
    ''' <param name="PI_cy"></param>
    ''' <param name="PI_dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintMeisai_NyukoTudo(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        ' Fills the period and, except for system-use kinds, the days, unit price, amount and tax
        ' cells of a Tudo line. PrintDenpyo calls it only for the other kinds, so on that path the
        ' inner test always holds.
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = C_ERROR

        Try
            With m_XlsxReport1

                .Cell("**請求期間", 0, PI_cy).Value = ToYMDFormat(CStr(PI_dr.Item("KIKAN_FROM")), FORMAT_DATE_TYPE.DOT_MD) & "～" & ToYMDFormat(CStr(PI_dr.Item("KIKAN_TO")), FORMAT_DATE_TYPE.DOT_MD)

                If CInt(PI_dr.Item("HIN_SYU_BNR")) <> FKDef.genmHinSyuBnr.SystemUse AndAlso _
                    CInt(PI_dr.Item("HIN_SYU_BNR")) <> FKDef.genmHinSyuBnr.SystemUse_Jokyaku Then

                    ' Guaranteed days and billed days print as plain text.
                    .Cell("**保証日数", 0, PI_cy).Value = CStr(PI_dr.Item("HOSYO_NISSU"))
                    .Cell("**請求日数", 0, PI_cy).Value = CStr(PI_dr.Item("NISSU"))
                    .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item("TANKA")))
                    .Cell("**金額", 0, PI_cy).Attr.Format = "#,##0"
                    ' The amount cell shows KIN and the tax cell shows IKKATUZEI, both with
                    ' thousands separators.
                    .Cell("**金額", 0, PI_cy).Value = CDec(PI_dr.Item("KIN"))
                    .Cell("**消費税", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**消費税", 0, PI_cy).Value = CDec(PI_dr.Item("IKKATUZEI"))
                End If
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Writes one of the header's three sales items into row PI_cy. The result starts at -255, so
    ''' an exception gives a negative result after its message box.
    ''' </summary>
    Private Function PrintMeisai_Hanbai(ByVal PI_PageNo As Integer, _
                                        ByRef PI_Renban As Integer, _
                                        ByVal PI_cy As Integer, _
                                        ByVal PI_HanbaiNo As Integer, _
                                        ByRef PI_dr As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255

        Try
            With m_XlsxReport1
                ' The sales item number PI_HanbaiNo, 1 to 3, selects the HANBAI_n_ column group of
                ' the header row.
                Dim itemHinCd As String = "HANBAI_" & PI_HanbaiNo & "_HIN_CD"
                Dim itemHinNm1 As String = "HANBAI_" & PI_HanbaiNo & "_HIN_NM1"
                Dim itemSur As String = "HANBAI_" & PI_HanbaiNo & "_SUR"
                Dim itemTanka As String = "HANBAI_" & PI_HanbaiNo & "_TANKA"
                Dim itemBikou As String = "HANBAI_" & PI_HanbaiNo & "_BIKOU"

                ' Code and name come straight from the header columns. No customer override is
                ' applied to these items.
                .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item(itemHinCd))

                .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item(itemHinNm1))

                If CDec(PI_dr.Item(itemSur)) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item(itemSur)))
                End If

                ' The unit price is printed even when it is zero. Only the quantity is left blank
                ' for zero.
                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item(itemTanka)))

                ' The remark column shows the item's own remark, with no prefix.
                .Cell("**整備品、整備備考", 0, PI_cy).Value = CStr(PI_dr.Item(itemBikou))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Writes a body line's MESSON item as its own row, with the kind label in brackets before its
    ''' remark.
    ''' </summary>
    Private Function PrintMeisai_Messon(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255

        Try
            With m_XlsxReport1
                .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("MESSON_HIN_CD"))
                .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("MESSON_HIN_NM"))
                If CDec(PI_dr.Item("MESSON_SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item("MESSON_SUR")))
                End If
                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item("MESSON_TANKA")))
                Dim buf As String = ""
                ' The bracketed label comes from the fixed-code kind join in the monthly query.
                buf = "[" & CStr(PI_dr.Item("MESSON_HIN_SYU_RM")).Trim & "]"
                .Cell("**整備品、整備備考", 0, PI_cy).Value = buf & " " & CStr(PI_dr.Item("MESSON_BIKOU"))

            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Same layout as PrintMeisai_Messon, using the ZENSON columns and the second fixed-code kind
    ''' label.
    ''' </summary>
    Private Function PrintMeisai_Zenson(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255

        Try
            With m_XlsxReport1
                .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("ZENSON_HIN_CD"))
                .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("ZENSON_HIN_NM"))
                If CDec(PI_dr.Item("ZENSON_SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item("ZENSON_SUR")))
                End If
                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item("ZENSON_TANKA")))

                Dim buf As String = ""
                ' Example: a label "X" with the remark "r" prints "[X] r".
                buf = "[" & CStr(PI_dr.Item("ZENSON_HIN_SYU_RM")).Trim & "]"
                .Cell("**整備品、整備備考", 0, PI_cy).Value = buf & " " & CStr(PI_dr.Item("ZENSON_BIKOU"))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Writes one maintenance-detail row. The remark column names the inspection item it belongs
    ''' to, followed by the row's own remark.
    ''' </summary>
    Private Function PrintMeisai_SeibiSyosai(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255

        Try
            With m_XlsxReport1
                ' HIN_CD is the constant code that the query puts into every row.
                .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("HIN_CD"))
                .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("HIN_NM"))
                If CDec(PI_dr.Item("SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item("SUR")))
                End If
                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item("TANKA")))

                Dim hinNm As String
                ' The remark names the inspection item this maintenance line belongs to.
                If CStr(PI_dr.Item("KENSYU_OUTHIN_NM")).Trim = "" Then
                    hinNm = CStr(PI_dr.Item("KENSYU_HIN_NM"))
                Else
                    hinNm = CStr(PI_dr.Item("KENSYU_OUTHIN_NM"))
                End If
                .Cell("**整備品、整備備考", 0, PI_cy).Value = hinNm & " " & CStr(PI_dr.Item("BIKOU"))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    '2018/03/23 検収行がお亡くなっている。修正
    Private Function PrintMeisai_SeibiUri(ByVal PI_cy As Integer, ByRef PI_dr As DataRow) As Integer
        ' Writes one maintenance sales line, taking code and name from the sales item's customer
        ' override when one is set, and fills the amount and IKKATUZEI cells.
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255

        Try
            With m_XlsxReport1

                ' An empty OUTHIN_CD_uri means the sales item has no override for this customer.
                If CStr(PI_dr.Item("OUTHIN_CD_uri")).Trim = "" Then
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("URI_HIN_CD"))
                Else
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_dr.Item("OUTHIN_CD_uri"))
                End If

                If CStr(PI_dr.Item("OUTHIN_NM1_uri")).Trim = "" Then
                    .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("URI_HIN_NM1"))
                Else
                    .Cell("**品名１+単品管理番号", 0, PI_cy).Value = CStr(PI_dr.Item("OUTHIN_NM1_uri"))
                End If

                If CDec(PI_dr.Item("URI_SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_dr.Item("URI_SUR")))
                End If

                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_dr.Item("URI_TANKA")))
                .Cell("**金額", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**金額", 0, PI_cy).Value = CDec(PI_dr.Item("URI_KIN"))
                .Cell("**消費税", 0, PI_cy).Attr.Format = "#,##0"
                ' The tax cell shows IKKATUZEI, the same value that PrintDenpyo adds to the slip's
                ' tax total.
                .Cell("**消費税", 0, PI_cy).Value = CDec(PI_dr.Item("URI_IKKATUZEI"))

                Dim buf As String = ""
                ' A Messon kind shows its bracketed kind label. Other kinds show the inspection
                ' item's name, preferring the customer-specific name.
                If CInt(PI_dr.Item("HIN_SYU_BNR_uri")) = FKDef.genmHinSyuBnr.Messon Then
                    buf = "[" & CStr(PI_dr.Item("HIN_SYU_RM_uri")).Trim & "]"
                Else
                    If CStr(PI_dr.Item("OUTHIN_NM1")).Trim = "" Then
                        buf = CStr(PI_dr.Item("HIN_NM1"))
                    Else
                        buf = CStr(PI_dr.Item("OUTHIN_NM1"))
                    End If
                End If

                .Cell("**整備品、整備備考", 0, PI_cy).Value = buf & " " & CStr(PI_dr.Item("URI_BIKOU"))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Writes one base-fee line indented under its parent line. The amount and tax cells use
    ''' URI_KIN and URI_IKKATUZEI.
    ''' </summary>
    Private Function PrintMeisai_Kihon(ByVal PI_drKihon As DataRow, ByVal PI_cy As Integer) As Integer
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = -255


        Try
            With m_XlsxReport1
                ' Two full-width spaces indent the base fee under the line it belongs to. No code
                ' column is written.
                .Cell("**品名１+単品管理番号", 0, PI_cy).Value = "　　" & CStr(PI_drKihon.Item("HIN_NM1"))

                ' A zero quantity leaves the cell blank.
                If CDec(PI_drKihon.Item("URI_SUR")) <> 0 Then
                    .Cell("**数量", 0, PI_cy).Value = FormatString_Sur(CDec(PI_drKihon.Item("URI_SUR")))
                End If

                .Cell("**単価", 0, PI_cy).Value = FormatString_Tanka(CDec(PI_drKihon.Item("URI_TANKA")))
                .Cell("**金額", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**金額", 0, PI_cy).Value = CDec(PI_drKihon.Item("URI_KIN"))
                .Cell("**消費税", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**消費税", 0, PI_cy).Value = CDec(PI_drKihon.Item("URI_IKKATUZEI"))
            End With

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' 改ページ判定とページヘッダー印字
    ''' </summary>
    ''' <param name="PI_Renban">明細行の連番</param>
    ''' <param name="PI_PageNo">ページ番号</param>
    ''' <param name="PO_cy">明細の印字行</param>
    ''' <param name="PI_dr">ヘッダー情報の行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeNewPage(ByRef PI_Renban As Integer, _
                                 ByRef PI_PageNo As Integer, _
                                 ByRef PO_cy As Integer, _
                                 ByVal PI_dr As DataRow) As Boolean
        ' Opens a new page when the row counter is at a page boundary and fills the page header
        ' from PI_dr. Otherwise it returns without changing anything. PrintDenpyo calls it before
        ' every printed row.
        Dim strErrMsg As String = ""
        Dim RtnBln As Boolean = False
        Dim strSheetNm As String = ""
        Dim intPageRow As Integer = 0

        Try
            With m_XlsxReport1
                ' A page opens when PI_Renban Mod C_DSN_MEISAI_CNT = 1, that is at rows 1, 31 and
                ' 61. For every other row this method does nothing.
                If PI_Renban Mod C_DSN_MEISAI_CNT = 1 Then
                    ' The page number is passed ByRef, so the caller's count advances.
                    PI_PageNo = PI_PageNo + 1
                    ' Detail rows restart at the top of the new page.
                    PO_cy = 0
                    ' Page 1 of a slip does not end a page, because PrintDenpyo already ended the
                    ' previous slip's last page.
                    If PI_PageNo <> 1 Then
                        .Page.End()
                    End If

                    ' m_nowDocNm must be one of the two titles, or strSheetNm stays empty. The
                    ' original and the copy use different sheets, each chosen again by SIME_TYPE.
                    Select Case m_nowDocNm
                        Case C_DOCUMENT_TITLE_KENSYU_SEI
                            ' The Tudo choice reads SIME_TYPE from the row passed in, which
                            ' PrintDenpyo always takes from the slip's first detail row.
                            If CInt(PI_dr.Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                                strSheetNm = C_XLS_SHEET_NM_TUDO
                                intPageRow = C_DSN_PAGEROW
                            Else
                                strSheetNm = C_XLS_SHEET_NM
                                intPageRow = C_DSN_PAGEROW
                            End If
                        Case C_DOCUMENT_TITLE_KENSYU_HIKAE
                            If CInt(PI_dr.Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo Then
                                ' The copy's sheet names are literals here, each one the
                                ' original's name plus "_控".
                                strSheetNm = "検収報告書_都度_控"
                                intPageRow = C_DSN_PAGEROW
                            Else
                                strSheetNm = "検収報告書_控"
                                intPageRow = C_DSN_PAGEROW
                            End If
                    End Select

                    .Page.Start(strSheetNm, "1")
                    .Page.Repeat(1, intPageRow)

                    .Cell("**Page", 0, 0).Value = PI_PageNo
                    ' Own company, office and the three print texts come from the detail row, so
                    ' every page of a slip repeats them.
                    .Cell("**自社名", 0, 0).Value = CStr(PI_dr.Item("KAISYA_NM")).Trim
                    .Cell("**事業所名", 0, 0).Value = CStr(PI_dr.Item("JIGYOU_NM")).Trim
                    .Cell("**印字文字１", 0, 0).Value = CStr(PI_dr.Item("PRINT_MOJI1"))
                    .Cell("**印字文字２", 0, 0).Value = CStr(PI_dr.Item("PRINT_MOJI2"))
                    .Cell("**印字文字３", 0, 0).Value = CStr(PI_dr.Item("PRINT_MOJI3"))

                    ' TAXINVOICE_NO exists only in the Tudo and SeibiUri results, so it is read
                    ' only for Tudo slips.
                    If CInt(PI_dr.Item("SIME_TYPE")) = FKDef.genmSimeType.Tudo AndAlso m_Joken.injiTaxInvoiceNo Then
                        .Cell("**自社_登録番号").Value = "登録番号：" & CStr(PI_dr.Item("TAXINVOICE_NO"))
                    End If

                    .Cell("**得意先_コード", 0, 0).Value = "(" & CStr(PI_dr.Item("TOKSK_CD")).Trim & ")"
                    ' The two name lines and the honorific are trimmed and joined by single
                    ' spaces.
                    .Cell("**得意先_名称１＋２＋敬称", 0, 0).Value = CStr(PI_dr.Item("TOKSK_NM1")).Trim & " " & CStr(PI_dr.Item("TOKSK_NM2")).Trim & " " & CStr(PI_dr.Item("TOKSK_KEISYO_NM")).Trim

                    ' A one-line address goes into the second address cell and the first stays
                    ' empty. The site name below follows the same rule.
                    If CStr(PI_dr.Item("ADR2")).Trim = "" Then
                        .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr.Item("ADR1")).Trim
                    Else
                        .Cell("**現場_住所１", 0, 0).Value = CStr(PI_dr.Item("ADR1")).Trim
                        .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr.Item("ADR2")).Trim
                    End If

                    If CStr(PI_dr.Item("GENBA_NM2")).Trim = "" Then
                        .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr.Item("GENBA_NM1")).Trim
                    Else
                        .Cell("**現場_名称１", 0, 0).Value = CStr(PI_dr.Item("GENBA_NM1")).Trim
                        .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr.Item("GENBA_NM2")).Trim
                    End If

                    ' The site code is printed in brackets only when it is not empty.
                    If CStr(PI_dr.Item("GENBA_CD")).Trim <> "" Then
                        .Cell("**現場_コード", 0, 0).Value = "(" & CStr(PI_dr.Item("GENBA_CD")).Trim & ")"
                    End If

                    .Cell("**検収No", 0, 0).Value = CStr(PI_dr.Item("KENSYU_NO"))
                    ' Both dates print through Com06_DayFmt.
                    .Cell("**検収日", 0, 0).Value = Com06_DayFmt(CStr(PI_dr.Item("KENSYU_YMD")))
                    .Cell("**ﾘｰｽ止日", 0, 0).Value = Com06_DayFmt(CStr(PI_dr.Item("LEASE_END_YMD")))
                    .Cell("**担当者名", 0, 0).Value = CStr(PI_dr.Item("TAN_NM")).Trim

                    If CStr(PI_dr.Item("GOTANTOU")).Trim <> "" Then
                        ' The contact name gets " 様" only when it is present.
                        .Cell("**ご担当者名", 0, 0).Value = CStr(PI_dr.Item("GOTANTOU")).Trim & " 様"
                    End If
                End If
            End With

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnBln
    End Function

    ''' <summary>
    ''' 数量・単価等の少数第一位が0の場合にどう印字するか
    ''' </summary>
    ''' <param name="PI_val"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FormatString_Sur(ByVal PI_val As Decimal) As String
        Dim RtnStr As String

        ' Reads the quantity setting from m_Joken, which ReadUnyo_Kyoyu filled.
        Select Case m_Joken.SurInjiDecZero
            Case enmInjiDecimalZero.Zero
                RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP))
            Case enmInjiDecimalZero.Space
                RtnStr = ToCurrency(ToEffectiveDigit(PI_val.ToString, gKetaSUR_SYOSU_DISP))
            Case Else
                ' With no decimal places there is no dot, and TrimEnd("0") would cut "1,200" down
                ' to "1,2". Trimming is therefore applied only when decimals are shown. Example
                ' with two places: "1,200.50" becomes "1,200.5" and "1,200.00" becomes "1,200".
                If gKetaSUR_SYOSU_DISP = 0 Then
                    ' With zero decimals, the Nasi case prints the same text as Zero.
                    RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP))
                Else
                    RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                End If
        End Select

        Return RtnStr
    End Function

    ''' <summary>
    ''' Formats a unit price by TankaInjiDecZero with gKetaTANKA_SYOSU_DISP decimals, using the same
    ''' three cases as FormatString_Sur.
    ''' </summary>
    Private Function FormatString_Tanka(ByVal PI_val As Decimal) As String
        Dim RtnStr As String

        Select Case m_Joken.TankaInjiDecZero
            Case enmInjiDecimalZero.Zero
                RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaTANKA_SYOSU_DISP))
            Case enmInjiDecimalZero.Space
                RtnStr = ToCurrency(ToEffectiveDigit(PI_val.ToString, gKetaTANKA_SYOSU_DISP))
            Case Else
                ' Same rule as FormatString_Sur, using the unit-price decimal setting
                ' gKetaTANKA_SYOSU_DISP.
                If gKetaTANKA_SYOSU_DISP = 0 Then
                    RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaTANKA_SYOSU_DISP))
                Else
                    RtnStr = ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaTANKA_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                End If
        End Select

        Return RtnStr
    End Function

    ''' <summary>
    ''' Print-on check boxes for the original (0) and the copy (1). SokudenSyori creates them,
    ''' ReadIni_DL15 sets them, and CheckZenkaiPrinter and WriteIni_DL15 read them, so they must
    ''' exist before any of those calls.
    ''' </summary>
    Public m_chkInsatuOn(1) As Ctl_ColorCheck

    ''' <summary>
    ''' Fills PO_PrinterNm with the saved printer for each checked copy, or with a fallback name
    ''' when the saved one cannot be used. In direct-print mode, a checked copy with no usable
    ''' printer ends the run.
    ''' </summary>
    Private Function CheckZenkaiPrinter(PI_Preview As Boolean, _
                                       ByRef PO_PrinterNm() As String, _
                                       ByRef PO_ErrMsg As String) As Integer
        Dim RtnInt As Integer = C_ERROR

        Try
            For ii As Integer = 0 To 1
                Dim strWanPrinterNm As String = ""
                Dim strOutPrinterNm As String = ""
                Dim blnWan As Boolean

                ' Cleared first, so an unchecked copy always comes back empty.
                PO_PrinterNm(ii) = ""
                ' An unchecked copy gets an empty name, and PrintJikko_DL15 skips it.
                If Not m_chkInsatuOn(ii).Checked Then
                    '・印刷するのチェックOff
                Else
                    '・印刷するのチェックOn

                    '設定されたプリンターチェック
                    blnWan = False
                    ' The saved name is read from this copy's ini key.
                    Com05_IniGet(gstrMyPgIniFullPath, INI_SECTION, m_iniKeyPrinterNm(ii), strOutPrinterNm)
                    ' An empty return counts as unusable, and strWanPrinterNm then supplies the
                    ' name to use instead.
                    strOutPrinterNm = Com02_CheckWanPrinter(strOutPrinterNm, strWanPrinterNm, blnWan)

                    ' When the saved printer cannot be used, strWanPrinterNm is taken instead. In
                    ' preview mode an empty name is allowed, and that copy is later skipped.
                    If strOutPrinterNm = "" Then
                        strOutPrinterNm = strWanPrinterNm

                        If PI_Preview = True Then
                            '続ける
                        Else
                            '印刷を中止する
                            If strOutPrinterNm = "" Then
                                MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                                "プリンタを設定してください", _
                                                "検収入力", _
                                                MessageBoxButtons.OK)
                                ' Leaves with C_ERROR and an empty PO_ErrMsg, because the message
                                ' box has already been shown.
                                Exit Try
                            End If
                        End If
                    End If

                    '印刷前日付更新の対象に設定
                    PO_PrinterNm(ii) = strOutPrinterNm
                End If
            Next

            ' Reached when every checked copy has a name, or an empty one that preview mode
            ' allows.
            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' iniファイル読込
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ReadIni_DL15() As Integer
        ' Loads the sort order, the single-slip preview switch and both print-on check boxes from
        ' the ini section.
        Dim strErrMsg As String = ""
        Dim strWk As String = ""
        Dim RtnInt As Integer = C_ERROR

        Try

            strWk = ""
            Com05_IniGet(gstrMyPgIniFullPath, INI_SECTION, "SortTokskCd", strWk)
            ' Only "1" turns customer-code order on.
            If strWk = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            strWk = ""
            Com05_IniGet(gstrMyPgIniFullPath, INI_SECTION, "SokudenPreviewOn", strWk)
            ' Only "0" turns the single-slip preview off.
            If strWk = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            For ii As Integer = 0 To 1
                Com05_IniGet(gstrMyPgIniFullPath, INI_SECTION, m_iniKeyInsatuOn(ii), strWk)
                ' Surrounding spaces are ignored for the print-on values.
                If strWk.Trim = "0" Then
                    m_chkInsatuOn(ii).Checked = False '印刷しない
                ElseIf strWk.Trim = "1" Then
                    m_chkInsatuOn(ii).Checked = True '印刷する
                Else
                    ' When the saved value is missing or is neither 0 nor 1, the original prints
                    ' and the copy does not.
                    If ii = 0 Then
                        m_chkInsatuOn(ii).Checked = True '正はデフォルトON
                    Else
                        m_chkInsatuOn(ii).Checked = False '控はデフォルトOFF
                    End If
                End If
            Next

            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function


    ''' <summary>
    ''' iniファイル書込
    ''' </summary>
    ''' <remarks></remarks>
    Public Function WriteIni_DL15() As Integer
        ' Writes the same keys that ReadIni_DL15 reads, as "1" or "0", so a read after a write
        ' gives back the same settings.
        Dim strErrMsg As String = ""
        Dim RtnInt As Integer = C_ERROR

        Try
            If m_Joken.SortTokskCd Then
                Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, "SortTokskCd", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, "SortTokskCd", "0")
            End If

            If m_Joken.SokudenPreviewOn Then
                Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, "SokudenPreviewOn", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, "SokudenPreviewOn", "0")
            End If

            For ii As Integer = 0 To 1
                If m_chkInsatuOn(ii).Checked Then
                    Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, m_iniKeyInsatuOn(ii), "1")
                Else
                    Com05_IniSet(gstrMyPgIniFullPath, INI_SECTION, m_iniKeyInsatuOn(ii), "0")
                End If
            Next


            RtnInt = C_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Index 0 is the original and 1 is the copy, in the same order as the document titles.
    ''' </summary>
    Public m_iniKeyInsatuOn() As String = {"ZenkaiOn_Sei", _
                                               "ZenkaiOn_Hikae"}
    ''' <summary>
    ''' Saved printer name keys, read by CheckZenkaiPrinter in the same index order.
    ''' </summary>
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinter_Sei", _
                                               "ZenkaiPrinter_Hikae"}

    ' FlexCell消費税率ごとの集計に加算
    Private Sub AddToTotalByZeirit(PI_KazeiUriCd As String, _
                                       PI_KazeiUriRm As String, _
                                       PI_Zeirit As Integer, _
                                       PI_Kin As Decimal, _
                                       PI_Zeioff As Decimal, _
                                       PI_LineZei As Decimal, _
                                       PI_IkkatuZei As Decimal)
        Dim strErr As String = ""
        ' -1 means that no entry with this rate and tax code has been found.
        Dim i As Integer = -1
        Dim ZeiritData As typTotalByZeirit

        Try
            '----------------------------------------------------
            '消費税率のデータあるか
            '----------------------------------------------------
            If m_TotalByZeirit.Count > 0 Then
                ' Entries are keyed by the pair of rate and KAZEI_CD, so the same rate under
                ' another code gets its own entry. Example: rows with rate 10 and code A for 1,000
                ' and 500 give one entry with KIN 1,500. A row with rate 10 and code B adds a
                ' second entry.
                For ii As Integer = 0 To m_TotalByZeirit.Count - 1 Step 1
                    ' PI_Zeirit is converted to Decimal to match the stored rate.
                    If m_TotalByZeirit(ii).ZEIRIT = CDec(PI_Zeirit) _
                    AndAlso m_TotalByZeirit(ii).KAZEI_CD = PI_KazeiUriCd Then
                        i = ii
                        Exit For
                    End If
                Next
            End If

            '----------------------------------------------------
            '対象データから【明細分】の消費税を税率ごとに集計してテーブルにもつ
            '----------------------------------------------------
            ZeiritData = New typTotalByZeirit
            If i = -1 Then
                '----------------------------------------------------
                '消費税率のデータない
                '----------------------------------------------------
                ZeiritData.Initialize()
                ' The Integer rate is widened into the Decimal field.
                ZeiritData.ZEIRIT = PI_Zeirit
                ZeiritData.KAZEI_CD = PI_KazeiUriCd
                ZeiritData.KAZEI_RM = PI_KazeiUriRm
                ZeiritData.KIN = PI_Kin
                ZeiritData.ZEIOFF = PI_Zeioff
                ZeiritData.ZEI = PI_LineZei
                ZeiritData.IKKATUZEI = PI_IkkatuZei

                ' New entries are appended, so the per-rate totals print in the order in which
                ' their first row was met.
                m_TotalByZeirit.Add(ZeiritData)

            Else
                '----------------------------------------------------
                '消費税率のデータあり
                '----------------------------------------------------
                ZeiritData = m_TotalByZeirit(i)

                ' Adds this row's four amounts to the matched entry.
                ZeiritData.KIN += PI_Kin
                ZeiritData.ZEIOFF += PI_Zeioff
                ZeiritData.ZEI += PI_LineZei
                ZeiritData.IKKATUZEI += PI_IkkatuZei

                ' List(Of typTotalByZeirit) returns a copy of the structure, so the updated copy
                ' must be stored back here. Without this line the additions above would be lost.
                m_TotalByZeirit(i) = ZeiritData
            End If

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErr <> "" Then
                ' An error here shows a message but does not stop the slip from printing.
                MessageBox.Show(strErr, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Report engine errors are routed to Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport8.ReportErrorEventArgs) Handles m_XlsxReport1.Error
        Com02_JudgeVBReportError(m_XlsxReport1, e)
    End Sub


    ''' <summary>
    ''' Looks up PG_NM for the program id in C12_PROGRAM. On any failure it shows a message box and
    ''' returns an empty string.
    ''' </summary>
    Private Function GetPgNm( _
                            ByVal PI_PgId As String) As String
        Dim strSql As New StringBuilder
        Dim ComRtn As Com01Def.Com01Err = Nothing
        Dim wkCap As String = ""
        Dim strErrMsg As String = ""

        Try

            With strSql
                .Length = 0

                ' PI_PgId is the id taken from the module name, for example "DL15".
                .AppendLine("SELECT PG_NM FROM C12_PROGRAM WHERE PG_ID = '" & PI_PgId.Trim & "' AND KAISYA_CD = '" & gstrKaiCd & "'")

                Dim ds As New DataSet
                ' The table name is empty, so the result is read back below as Tables(0).
                ComRtn = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

                ' Any code other than Ok gives a message that names the program id.
                If ComRtn <> Com01Def.Com01Err.Ok Then
                    Select Case ComRtn
                        Case Com01Def.Com01Err.LockErr  'ロックエラー
                            strErrMsg = "他の端末または他の処理で処理中のためプログラム名の取得に失敗しました。" & _
                                        "（プログラムテーブル　プログラムID= " & PI_PgId & "）"
                        Case Com01Def.Com01Err.Inv      'データなし
                            strErrMsg = "プログラム名の取得に失敗しました。" & _
                                        "データがありません。" & _
                                        "（プログラムテーブル　プログラムID= " & PI_PgId & "）"
                        Case Else
                            strErrMsg = "プログラム名の取得に失敗しました。" & _
                                        "（プログラムテーブル　プログラムID= " & PI_PgId & "）"
                    End Select
                    Exit Try
                End If

                'テーブルから情報を収得

                wkCap = CStr(ds.Tables(0).Rows(0).Item("PG_NM")).Trim.Replace(vbCr, "").Replace(vbLf, "")

                ds.Dispose()
                ds = Nothing
            End With

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' wkCap stays empty on every failure path.
        Return wkCap

    End Function


End Module
