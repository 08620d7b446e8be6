' Handles the lookup form's persistence, grid layout, keyboard shortcuts and search start. On
' closing, the form writes its option choices to the program's ini file under a section named
' after the form. The window geometry and column widths go to a separate section for the current
' mode, so each lookup mode keeps its own layout. Each SetCol method shapes spdMain for one mode:
' it fixes the column count, restores stored widths, labels the columns, and falls back to default
' widths that it saves at once. Keys and buttons lead into btnSearch_Click, which checks the
' options and fills the shared FK02 fields, then clears m_ds and the grid and starts bgWorker.
Option Explicit On

Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports Com = common.CommonModule
Imports Com05 = common.CommonModule05
Imports Com14 = common.CommonModule14
Imports FKHBCom = MiteRio.CommonModule

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The option settings are written under the section Me.Name and the geometry under Me.Name
    ''' &amp; "_" &amp; mode. Syokeihi and Kanseihin keys also carry the mode number as a suffix, so
    ''' those filters are remembered separately per mode.
    ''' </summary>
    Private Sub FRM_FK02_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim pstrMode As String

        ' A failure while disposing m_ds is swallowed so that the ini writes below still run.
        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
            End If
        Catch ex As Exception
        End Try

        'Iniファイル書込み（バッチ処理）
        If radBassuiCd.Checked Then
            ' The Bassui choice is saved as 0 for radBassuiCd and 1 for radBassuiKm, and 2 for any
            ' other state, including no radio checked.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", 0)
        ElseIf radBassuiKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", 1)
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", 2)
        End If
        If radSortKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", 1)
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", 0)
        End If
        ' HinSort is saved as 2 for radHinSortBnrSunpou and 1 for radHinSortKm, otherwise 0; the
        ' first test wins if more than one were checked.
        If radHinSortBnrSunpou.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", 2)
        ElseIf radHinSortKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", 1)
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", 0)
        End If
        ' The raw SelectedIndex is stored, so it is -1 when nothing is selected in the combo.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", cboSortBnrSunpou.SelectedIndex)
        If chkLotFl_Normal.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "0")
        End If
        If chkLotFl_Lot.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "0")
        End If
        If radBasyoHajimaru.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", 1)
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", 0)
        End If
        ' Both boxes checked is stored as "0". Otherwise the value is a bit sum: only Off gives 1,
        ' only On gives 2, and neither checked also adds up to 0, so 0 stands for both the all and
        ' the none case.
        If chkSyokeihiOff.Checked And chkSyokeihiOn.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), "0")
        Else
            Dim lngSyokeihiParam As Integer = 0
            If chkSyokeihiOff.Checked Then
                lngSyokeihiParam = lngSyokeihiParam + 1
            End If
            If chkSyokeihiOn.Checked Then
                lngSyokeihiParam = lngSyokeihiParam + 2
            End If
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), lngSyokeihiParam)
        End If
        ' Same encoding as SyokeihiParam: only OFF gives 1, only ON gives 2, and both or neither
        ' give 0.
        If chkKanseihinOFF.Checked And chkKanseihinON.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KanseihinParam_" & CInt(m_iniFK02Mode), "0")
        Else
            Dim intKanseihinParam As Integer = 0
            If chkKanseihinOFF.Checked Then
                intKanseihinParam = intKanseihinParam + 1
            End If
            If chkKanseihinON.Checked Then
                intKanseihinParam = intKanseihinParam + 2
            End If
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KanseihinParam_" & CInt(m_iniFK02Mode), intKanseihinParam)

        End If

        ' The same mode string names both the column-width entries and the geometry section, so a
        ' restore must use the identical m_iniFK02Mode.ToString text.
        pstrMode = m_iniFK02Mode.ToString
        SaveColWidth(pstrMode)
        ' WindowState is stored as its enum integer. Left, Top, Width and Height are read as they
        ' are at closing, so a maximized window saves its maximized bounds.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_" & pstrMode, "WindowState", CInt(WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_" & pstrMode, "GamenLeft", CInt(Left))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_" & pstrMode, "GamenTop", CInt(Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_" & pstrMode, "GamenWidth", CInt(Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_" & pstrMode, "GamenHeight", CInt(Height))
    End Sub

    ''' <summary>
    ''' Spreadの列定義を行う、
    ''' </summary>
    ''' <returns>0: 成功、0以外: 失敗</returns>
    Private Function SetSpdDefine() As Integer
        ' intRtn starts at -255 and becomes 0 only after every setup step finishes. A style
        ' failure jumps to PROC_EXIT past that assignment, and an exception skips it too, so the
        ' caller sees -255 in both cases.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            With spdMain
                ' The sheet tab strip is always shown, even with a single sheet.
                .TabStripPolicy = TabStripPolicy.Always
                Call SpdComm.SetFocusIndicator(spdMain)
                Call SpdComm.ChangeInputmap(spdMain)
                ' A block selection covers whole columns.
                .SelectionBlockOptions = SelectionBlockOptions.Columns
                ' R1C1 reference style makes formulas and references use row and column numbers
                ' instead of letter addresses.
                .ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1
                'スタイルの準備
                If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then GoTo PROC_EXIT
                'Spreadその他の設定
                .ActiveSheet.RowCount = 0
            End With

            ' Reached only when AddNamedStyle_Text returned 0.
            intRtn = 0

PROC_EXIT:
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message names SetSpdDefine
            ' and its declaring type.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)  '引数0は「ひとつ上の（この関数内のこの部分を）呼び出し元」を表す。
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            ' The message is shown in Finally, so one path reports any error text, whether it came
            ' from the catch or is left in strErrMsg after the style call.
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' 0 means success; any other value, here -255, tells the caller the grid is not ready.
        Return intRtn
    End Function

#Region "CanSet系"
#Region "CanSet得意先"
    ''' <summary>当該画面: 得意先参照</summary>
    Private Sub SetColToksk()
        ' Customer layout: four columns, with the code at index 0, the two names at 1 and 2, and
        ' the kana at 3. The other SetCol methods follow the same sequence of count, widths,
        ' labels, defaults and style.
        Dim wsheet As SheetView

        wsheet = spdMain.ActiveSheet
        ' Setting ColumnCount drops any columns beyond four left by a previous mode's layout.
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        ' The default widths below are applied only while m_existIni_ColWidth is False, and they
        ' are saved at once. The next open of the same mode then finds stored widths.
        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "得意先ｺｰﾄﾞ"
        ' Labels are set by index, so the kana column sits last in the grid even though it is
        ' labelled second here.
        wsheet.Columns(3).Label = "カナ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        ' The default widths add up to 150+150+290+290 = 880 across the four columns.
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(3).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            ' The style goes over the whole block only when rows exist; with zero rows, RowCount -
            ' 1 would give an end row of -1.
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        ' Only the local reference is cleared; the sheet itself stays owned by spdMain.
        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet請求先"
    ''' <summary>当該画面: 請求先参照</summary>
    Private Sub SetColSeqsk()
        Dim wsheet As SheetView

        ' Billing-address layout, identical to the customer grid except for the label on column 0.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "請求先ｺｰﾄﾞ"
        wsheet.Columns(3).Label = "カナ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(3).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet仕入先"
    ''' <summary>当該画面: 仕入先参照</summary>
    Private Sub SetColSirsk()
        Dim wsheet As SheetView

        ' Supplier layout, identical to the customer grid except for the label on column 0.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "仕入先ｺｰﾄﾞ"
        wsheet.Columns(3).Label = "カナ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(3).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet支払先"
    ''' <summary>当該画面: 支払先参照</summary>
    Private Sub SetColSihsk()
        Dim wsheet As SheetView

        ' Payee layout, identical to the customer grid except for the label on column 0.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "支払先ｺｰﾄﾞ"
        wsheet.Columns(3).Label = "カナ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(3).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet納入先"
    ''' <summary>当該画面: 納入先</summary>
    Private Sub SetColNounyu()
        Dim wsheet As SheetView

        ' Five columns: the delivery code and its two names, then the related customer code and
        ' short name in columns 3 and 4.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 5
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 5 Then
            wsheet.Columns(5, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "納入先ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        wsheet.Columns(3).Label = "得意先ｺｰﾄﾞ"
        wsheet.Columns(4).Label = "得意先略名"
        ' The default widths add up to 150+290+290+150+150 = 1030.
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            wsheet.Columns(3).Width = 150
            wsheet.Columns(4).Width = 150
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet直送先"
    ''' <summary>当該画面: 直送先</summary>
    Private Sub SetColChokuso()
        Dim wsheet As SheetView

        ' Same five-column shape as the delivery layout, but columns 3 and 4 show the related
        ' supplier code and short name.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 5
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 5 Then
            wsheet.Columns(5, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "直送先ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        wsheet.Columns(3).Label = "仕入先ｺｰﾄﾞ"
        wsheet.Columns(4).Label = "仕入先略名"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            wsheet.Columns(3).Width = 150
            wsheet.Columns(4).Width = 150
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet運送会社"
    ''' <summary>運送会社: 運送会社</summary>
    Private Sub SetColUnsou()
        Dim wsheet As SheetView

        ' Carrier layout: only a code and a single name, so two columns.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 2
        wsheet.Columns(0, 1).Visible = True
        If wsheet.ColumnCount > 2 Then
            wsheet.Columns(2, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "運送会社ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "名称"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(1).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

    ''' <summary>送付元: 送付元</summary>
    Private Sub SetColSoufu()
        Dim wsheet As SheetView

        ' Sender layout: a code and two name columns.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 3
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 3 Then
            wsheet.Columns(3, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "送付元ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "名称１"
        wsheet.Columns(2).Label = "名称２"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet商品"
    ''' <summary>当該画面: 商品参照</summary>
    Private Sub SetColHin()
        Dim wsheet As SheetView

        ' Item layout with the same widths as the customer grid.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "商品ｺｰﾄﾞ"
        wsheet.Columns(3).Label = "カナ"
        wsheet.Columns(1).Label = "品名"
        ' Column 2's header text comes from FK01.gstrKIKAKU_TITLE, not from a fixed string, so it
        ' follows whatever that global holds when the grid is built.
        wsheet.Columns(2).Label = FK01.gstrKIKAKU_TITLE '82.09以降
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(3).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet摘要"
    ''' <summary>当該画面: 摘要参照</summary>
    Private Sub SetColTekiyou()
        Dim wsheet As SheetView

        ' Summary-text layout: a code and two text columns.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 3
        wsheet.Columns(0, 2).Visible = True
        If wsheet.ColumnCount > 3 Then
            wsheet.Columns(3, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "摘要ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "摘要名１"
        wsheet.Columns(2).Label = "摘要名２"
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 150
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing
    End Sub

#End Region

#Region "CanSet口座"
    ''' <summary>支払先口座</summary>
    Private Sub SetColKoza()                                             '0.23追加

        Dim wsheet As SheetView

        ' Account layout: all four columns are set visible here, unlike the other four-column
        ' layouts, which set only columns 0 to 2.
        wsheet = spdMain.ActiveSheet
        wsheet.ColumnCount = 4
        wsheet.Columns(0, 3).Visible = True
        If wsheet.ColumnCount > 4 Then
            wsheet.Columns(4, wsheet.ColumnCount - 1).Visible = False
        End If

        Call RestoreColWidth(m_iniFK02Mode.ToString)

        '列ヘッダー、列幅
        wsheet.Columns(0).Label = "口座ｺｰﾄﾞ"
        wsheet.Columns(1).Label = "取引口座"
        wsheet.Columns(2).Label = "口座種別"                             '0.39追加
        wsheet.Columns(3).Label = "カナ名義"                             '0.39追加

        ' These defaults are narrower for the code (80) and the account type (70) than in the
        ' other layouts.
        If m_existIni_ColWidth = False Then
            wsheet.Columns(0).Width = 80
            wsheet.Columns(1).Width = 290
            wsheet.Columns(2).Width = 70
            wsheet.Columns(3).Width = 290
            Call SaveColWidth(m_iniFK02Mode.ToString)
        End If

        '全体にスタイル設定
        If wsheet.RowCount > 0 Then
            wsheet.Cells(0, 0, wsheet.RowCount - 1, wsheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        wsheet = Nothing

    End Sub
#End Region
#End Region

    Private Sub FRM_FK02_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 searches with the row limit. F4 resets the conditions and then searches without a
        ' limit. Escape cancels. Enter moves focus along a fixed path through the conditions.
        Select Case e.KeyCode
            Case Keys.F1
                btnSearch_Click(Nothing, Nothing, True)
                e.Handled = True
            Case Keys.F4
                btnSearchF4_Click(Nothing, Nothing)
                e.Handled = True
            Case Keys.Escape
                btnCancel_Click(Nothing, Nothing)
                e.Handled = True
            Case Keys.Enter
                ' The route is chosen by the active control's Name string, so renaming a control
                ' silently sends it to the Case Else tab-order move.
                Select Case Me.ActiveControl.Name
                    Case "cboJigyou"
                        e.Handled = True
                        ' From the combo, focus skips to the Bassui radio when the code box is
                        ' hidden or disabled.
                        If txtBassui1_Cd.Visible And txtBassui1_Cd.Enabled Then
                            Me.ActiveControl = txtBassui1_Cd
                        Else
                            Me.ActiveControl = radBassuiCd
                        End If
                    Case "txtBassui1_Cd"
                        e.Handled = True
                        ' Focus lands on whichever Bassui radio is currently checked, so Enter
                        ' never changes the selection by itself.
                        If radBassuiCd.Checked Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                    Case "radHinTaisyoAll", "radHinTaisyoIppan", "radHinTaisyoKousei", "radHinTaisyoSet"
                        e.Handled = True
                        If radBassuiCd.Checked Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                    Case "spdMain"
                        ' In the grid, Enter confirms only when a row is active. Otherwise
                        ' e.Handled stays False and the key goes on to the grid.
                        If spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                            btnOk_Click(Nothing, Nothing)
                            e.Handled = True
                        End If
                    Case "chkSiborikomi"
                        ' The filter check box leads straight to the search button rather than to
                        ' the next control in tab order.
                        Me.ActiveControl = btnSearch
                        e.Handled = True
                    Case Else
                        ' The arguments move forward, visit only tab stops, include nested
                        ' controls and wrap around at the end.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' F2 is caught here, before KeyDown, and moves focus to txtAimai. Returning True marks it
    ''' handled; every other key goes to the base processing.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If keyData = Keys.F2 Then
            Me.ActiveControl = txtAimai
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
        Return True
    End Function

    Private Sub btnSearchF4_Click(sender As Object, e As EventArgs) Handles btnSearchF4.Click
        ' The reset needs at least one item in cboJigyou. txtAimai and the Syokeihi and Kanseihin
        ' boxes are left as they are.
        cboJigyou.SelectedIndex = 0
        txtBassui1_Cd.Text = ""
        lblBassui1_Rm.Text = ""
        chkLotFl_Normal.Checked = True
        chkLotFl_Lot.Checked = True
        txtHinBnrCd1.Text = ""
        txtHinBnrCd2.Text = ""
        txtHinBnrCd3.Text = ""
        txtHinBnrCd4.Text = ""
        txtHinBnrCd5.Text = ""
        txtHinBnrCd6.Text = ""
        lblHinBnrNm1.Text = ""
        lblHinBnrNm2.Text = ""
        lblHinBnrNm3.Text = ""
        lblHinBnrNm4.Text = ""
        lblHinBnrNm5.Text = ""
        lblHinBnrNm6.Text = ""
        txtKousyuCd.Text = ""
        lblKousyuNm.Text = ""
        txtKeijouCd.Text = ""
        lblKeijouNm.Text = ""
        ' Passing False runs the search with no row cap.
        btnSearch_Click(Nothing, Nothing, False)
    End Sub

    ''' <summary>
    ''' When raised by the button's Click event, PI_SearchTop takes its default of True, so a mouse
    ''' click behaves like F1.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs, Optional PI_SearchTop As Boolean = True) Handles btnSearch.Click
        Dim strErrMsg As String = ""

        Try
            ' The option checks run only in item mode, and each pair of boxes must have at least
            ' one ticked.
            If m_iniFK02Mode = FK02.FK02Mode.Hin Then
                If Not chkSyokeihiOff.Checked And Not chkSyokeihiOn.Checked Then
                    strErrMsg = "諸経費は１つ以上チェックをつけてください"
                    ' Exit Sub inside Try still runs Finally, so the message appears, and the form
                    ' has not yet been disabled.
                    Exit Sub
                End If
                If Not chkLotFl_Lot.Checked And Not chkLotFl_Normal.Checked Then
                    strErrMsg = "LOT区分は１つ以上チェックをつけてください"
                    Exit Sub
                End If
                If Not chkKanseihinOFF.Checked And Not chkKanseihinON.Checked Then
                    strErrMsg = "完成品区分は１つ以上チェックをつけてください"
                    Exit Sub
                End If
            End If

            ' The form is disabled before the worker starts, which keeps a second search from
            ' calling RunWorkerAsync while it is busy; that call throws if the worker is still
            ' running.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Mode, SQL and row limit reach the search through the module-level FK02 fields, not
            ' through the RunWorkerAsync argument, so they must be set before the worker starts.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql
            If PI_SearchTop Then
                FK02.gstrFK02_Top = FK01.gunyMST_SEARCH_TOP
                ' A limit of 0 means no cap and clears the label. For example, 1500 gives
                ' "上位1,500件まで表示" through the "#,##0" format.
                If FK02.gstrFK02_Top = 0 Then
                    lblSrsrchTop.Text = ""
                Else
                    lblSrsrchTop.Text = "上位" & FK01.gunyMST_SEARCH_TOP.ToString("#,##0") & "件まで表示"
                End If
            Else
                FK02.gstrFK02_Top = 0
                lblSrsrchTop.Text = ""
            End If

            If FK02.genmFK02_Mode = FK02.FK02Mode.Hin Then
                ' In item mode with the visible filter box ticked, the tables in m_ds are kept and
                ' only the grid rows are emptied; in every other case both are cleared.
                If chkSiborikomi.Visible And chkSiborikomi.Checked Then
                    spdMain.ActiveSheet.RowCount = 0
                Else
                    m_ds.Tables.Clear()
                    spdMain.ActiveSheet.RowCount = 0
                End If
            Else
                m_ds.Tables.Clear()
                spdMain.ActiveSheet.RowCount = 0
            End If

            txtAimai.Text = Trim(Replace(txtAimai.Text, "　", " "))
            ' The call returns at once; the search itself runs on the worker.
            bgWorker.RunWorkerAsync()

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
            ' The worker never started on this path, so the form, cursor and progress display are
            ' restored here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            ' Errors here are titled with C_MODULE_NAME, while SetSpdDefine uses C_MSGBOX_TITLE.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
