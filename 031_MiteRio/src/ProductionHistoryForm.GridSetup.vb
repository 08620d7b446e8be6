' Builds the detail grid of the production history form: named cell styles, a four-tier column
' layout for every field, and display choices driven by settings in FK01. SpdMakeNamedStyle
' registers the styles on DetailSpread, and SetSpdInfo fills m_SpdInfo.Fld with column, tier, span
' and style for each FieldId. The two DispSetting functions then switch fields off, and
' SpdInitialize sizes spd1_Main and hides every column that no displayed field covers, so
' SetSpdInfo must run first and SpdInitialize last. ShrinkHeaderPanel collapses empty header
' panels, and InitChildCtrlAllowDrop walks nested containers. Each function returns 0 on success
' and -255 with PO_ErrMsg set on failure.
Option Explicit On

Imports FarPoint.Win


Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001

#Region "定数定義"
    ''' <summary>
    ''' Each style name is registered once in SpdMakeNamedStyle and is then referred to by
    ''' CellStyleNm in SetSpdInfo, so a renamed constant stays consistent on both sides, but a new
    ''' field style must be added in both places.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"                                      'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_TEXT As String = "styText"                                    'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"                            'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                         'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_YMD As String = "styYmd"                                      'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_KIN As String = "styKin"                                      'ヘッダー（セルスタイル名）
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_TANKA As String = "styTanka"                            '単価
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"                        '単位重量
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"                            '寸法

#End Region

#Region "変数定義"

#End Region

#Region "コントロール定義"

#End Region

#Region "初期処理"

#Region "子オブジェクトの初期化"

    ''' <summary>
    ''' 画面上の各要素の個別初期化処理
    ''' </summary>
    ''' <param name="PI_Container">※省略可能</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Windows.Forms.Control)

        ' With no arguments the ParamArray is empty and nothing happens; each container passed in
        ' is scanned one level deep, and nesting is reached only through the recursive call below.
        Dim ii As Integer
        For ii = 0 To PI_Container.Length - 1
            For Each tmpBaseCtrl As Control In PI_Container(ii).Controls
                Select Case True
                    ' Select Case True takes the first matching branch, so a control that is a
                    ' Ctl_GcColorText is never also treated as a container.
                    Case TypeOf tmpBaseCtrl Is Ctl_GcColorText
                        ' The Count check comes first so that SideButtons(0) is only read when a
                        ' button exists; AndAlso skips the index when the list is empty.
                        If TryCast(tmpBaseCtrl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso
                           TryCast(tmpBaseCtrl, Ctl_GcColorText).SideButtons(0).Visible Then
                            ' Only controls whose first side button is visible get drop enabled on
                            ' their drop-down; controls with a hidden or missing button keep their
                            ' current setting.
                            TryCast(tmpBaseCtrl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    ' Only Panel and GroupBox (and types derived from them) are descended into;
                    ' controls held in other container types are not reached.
                    Case TypeOf tmpBaseCtrl Is Panel OrElse TypeOf tmpBaseCtrl Is GroupBox
                        If tmpBaseCtrl.HasChildren Then
                            ' The child container is passed as the single ParamArray element, so
                            ' the recursion handles any depth of nested panels and group boxes.
                            InitChildCtrlAllowDrop(tmpBaseCtrl)
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Registers every named cell style on DetailSpread in a fixed order. Each helper returns 0 on
    ''' success; on the first non-zero result the Try is left with RtnCode still -255, the helper's
    ''' message stays in PO_ErrMsg, and the styles after it are not registered.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Int32

        ' -255 is returned unless every step completes, and the same value covers both a helper
        ' failure and an exception.
        Dim RtnCode As Int32 = -255

        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""


            ' The check box style is used only by CHECK_MK in SetSpdInfo.
            If SpdComm.AddNamedStyle_CheckBox(DetailSpread, C_STYLENAME_CHK, PO_ErrMsg, True,
                                              Spread.CellHorizontalAlignment.Center, Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                                          Spread.CellHorizontalAlignment.Left, Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                                          Spread.CellHorizontalAlignment.Center, Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_DateTime(DetailSpread, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True,
                                          Spread.CellHorizontalAlignment.Center, Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' The money style allows values from -999999999 up to 9999999999, one digit more on
            ' the positive side than the integer style below.
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            ' Of the fields set up in SetSpdInfo, this integer style is used only by the hidden
            ' Dummy field.
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            ' The decimal places for quantity, weight, length and unit price are read from
            ' FK01 at this moment. Those settings must be loaded before the styles are built,
            ' and a later change does not reach these styles.
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            ' Unit weight uses six decimal places and a range of 0 to 999999.999999, so negative
            ' values are outside this style.
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            ' Dimensions use two decimal places with a range of 0 to 999999.99; all twelve SUNPOU
            ' fields share this style.
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True,
                                          Spread.CellHorizontalAlignment.Right, Spread.CellVerticalAlignment.Center, Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ' Reached only when all twelve registrations returned 0.
            RtnCode = 0
        Catch ex As Exception
            ' A new StackTrace built inside the Catch has the current method as frame 0, so the
            ' message names this form's type and this function after the exception text; the same
            ' pattern closes every function here.
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' スプレッドの項目情報を定義
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when every field has been laid out; -255 means an exception or a FieldId
        ' without a Case below, with PO_ErrMsg explaining which.
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            '行・列・セルスタイルなど初期設定
            With m_SpdInfo
                ' Four tiers means each grid row of data spans Dan values 0 to 3 inside one
                ' column.
                .DanSuu = 4                     '４段
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                ' Counts the displayed fields as the span of enum values from HIN_CD to CHECK_MK
                ' inclusive.
                .FldCnt_Dsp = FieldId.CHECK_MK - FieldId.HIN_CD + 1
                ' Fld is indexed by the FieldId value itself, but its size is counted from
                ' HIN_CD. The enum must therefore start at zero and run without gaps up
                ' to Dummy, or the last Fld(ii) falls outside the array.
                .FldCnt_All = FieldId.Dummy - FieldId.HIN_CD + 1
                'インデックスは0からFldCnt_All未満までが対象（FldCnt_Allを用いて最大数を取得する場合は、「.FldCnt_All - 1」とする）
                ReDim .Fld(.FldCnt_All - 1)
                .BlankCellStyleNm = C_STYLENAME_TEXT        '読込時にセルが空だった場合に適用するセルスタイル名
                .BlankCellValue = ""                        '読込時にセルが空だった場合に設定する値
            End With

            Dim ii As Integer
            ' Z_, K_ and N_ fields that share a column are placed in tiers 0, 1 and 2 of that
            ' column, and tier 3 holds HIN_NM, LOT_RENBAN and the spanning text fields; the
            ' columns run 0 to 16.
            For ii = FieldId.HIN_CD To FieldId.CHECK_MK
                With m_SpdInfo.Fld(ii)
                    '全てのプロパティを既定値で初期化
                    .Initialize()

                    '項目名を設定（※必須）
                    .Nm = CType(ii, FieldId).ToString


                    '========初期値設定========
                    .IsDisp = True          '画面表示を行うかどうか（True:する、False:しない）
                    ' Every field is skipped by the cursor and cannot be edited as a new row,
                    ' which matches the read-only operation mode set in SpdInitialize.
                    .IsSkip = True          '画面表示は行うが、キー操作でカーソルが移動しない項目かどうか（True:カーソルが移動しない、False:カーソルが移動する）
                    .CanEditAsNewRow = False '画面表示時（行追加時）に編集可能かどうか（True:可能、False:不可能）


                    '項目ごとの個別設定
                    Select Case ii
                        ' Columns 0 and 1 hold one field in tier 0 and one in tier 3, leaving
                        ' tiers 1 and 2 empty.
                        Case FieldId.HIN_CD
                            .Retu = 0
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.HIN_NM
                            .Retu = 0
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.LOT_NO
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.LOT_RENBAN
                            .Retu = 1
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                        Case FieldId.Z_SOUKO_CD
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.K_SOUKO_CD
                            .Retu = 2
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.N_SOUKO_CD
                            .Retu = 2
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.Z_SOUKO_RM
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.K_SOUKO_RM
                            .Retu = 3
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.N_SOUKO_RM
                            .Retu = 3
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' The four dimension columns 4 to 7 each stack a Z_, K_ and N_ value in
                        ' tiers 0, 1 and 2.
                        Case FieldId.Z_SUNPOU_1
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.Z_SUNPOU_2
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.Z_SUNPOU_3
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.Z_SUNPOU_4
                            .Retu = 7
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU

                        Case FieldId.K_SUNPOU_1
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.K_SUNPOU_2
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.K_SUNPOU_3
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.K_SUNPOU_4
                            .Retu = 7
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU

                        Case FieldId.N_SUNPOU_1
                            .Retu = 4
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.N_SUNPOU_2
                            .Retu = 5
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.N_SUNPOU_3
                            .Retu = 6
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.N_SUNPOU_4
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case FieldId.Z_TANI_JUR
                            .Retu = 8
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0

                        Case FieldId.K_TANI_JUR
                            .Retu = 8
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0

                        Case FieldId.N_TANI_JUR
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0

                        ' K_KOUSEI_INSU is the only field in column 9 for tiers 0 to 2; SIRSK_RM
                        ' shares the column only in tier 3.
                        Case FieldId.K_KOUSEI_INSU
                            .Retu = 9
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0

                        Case FieldId.Z_INSU
                            .Retu = 10
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case FieldId.K_INSU
                            .Retu = 10
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case FieldId.N_INSU
                            .Retu = 10
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ' The span of 3 covers columns 11 to 13 in tiers 0 to 2. TANI_NM,
                        ' HIN_SYU_RM and CHECK_MK sit under it in tier 3, one column each.
                        Case FieldId.Z_JUR
                            .Retu = 11
                            .Dan = 0
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        Case FieldId.K_JUR
                            .Retu = 11
                            .Dan = 1
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        Case FieldId.N_JUR
                            .Retu = 11
                            .Dan = 2
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        Case FieldId.Z_G_TANKA_KBN
                            .Retu = 14
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = 0D

                        Case FieldId.K_G_TANKA_KBN
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = 0D

                        Case FieldId.N_G_TANKA_KBN
                            .Retu = 14
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = 0D

                        Case FieldId.Z_TANKA
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case FieldId.K_TANKA
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case FieldId.N_TANKA
                            .Retu = 15
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case FieldId.Z_KIN
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        Case FieldId.K_KIN
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        Case FieldId.N_KIN
                            .Retu = 16
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        ' Tier 3 is filled left to right without overlap: KIKAKU 2 to 3, BIKOU 4
                        ' to 6, SIRSK_CD 7 to 8, SIRSK_RM 9 to 10, then TANI_NM, HIN_SYU_RM and
                        ' CHECK_MK at 11, 12 and 13.
                        Case FieldId.KIKAKU
                            .Retu = 2
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.BIKOU
                            .Retu = 4
                            .Dan = 3
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.SIRSK_CD
                            .Retu = 7
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.SIRSK_RM
                            .Retu = 9
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.TANI_NM
                            .Retu = 11
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.HIN_SYU_RM
                            .Retu = 12
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case FieldId.CHECK_MK
                            .Retu = 13
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        ' Every FieldId from HIN_CD to CHECK_MK needs a Case here. A
                        ' value without one stops setup and returns -255 with this message.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    ' ColCnt_Dsp ends as the largest Retu + ColSpan over all displayed fields. For
                    ' example, Z_JUR at column 11 with span 3 needs 14 columns.
                    ' ColCnt_All is kept equal here so that hidden fields start right after the
                    ' displayed ones.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With
            Next

            ' Hidden fields are placed after the displayed columns, filling tiers 0 to 3 of one
            ' column before moving to the next.
            Dim WkRetu As Integer
            Dim WkDan As Integer
            WkRetu = m_SpdInfo.ColCnt_Dsp
            WkDan = -1
            ' The range holds only Dummy, so the loop runs once: WkDan goes from -1 to 0 and Dummy
            ' lands in tier 0 of column ColCnt_Dsp; when the column 16 fields have a span of 1,
            ' that is column 17.
            For ii = FieldId.Dummy To FieldId.Dummy
                WkDan = WkDan + 1
                If WkDan > 3 Then
                    WkDan = 0
                    WkRetu = WkRetu + 1
                End If

                With m_SpdInfo.Fld(ii)
                    '全てのプロパティを既定値で初期化
                    .Initialize()

                    '項目名を設定（※必須）
                    .Nm = CType(ii, FieldId).ToString


                    '通常はこの設定（画面上に隠し項目を表示する場合、以下の設定を通常処理用の設定で上書きする）
                    .Retu = WkRetu
                    ' Hidden fields set IsDisp to False here, so SpdInitialize never marks their
                    ' columns as shown.
                    .Dan = WkDan
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    Select Case ii
                        Case FieldId.Dummy
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        ' Only Dummy is expected in the hidden range. Any
                        ' other value stops setup the same way.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                            Exit Try
                    End Select

                    ' A hidden field needs its column index plus one; with Dummy in column 17
                    ' ColCnt_All becomes 18, so the grid gets one extra column that SpdInitialize
                    ' hides.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With
            Next

            RtnCode = 0
        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        ' Assigning to the function name returns the value just as a Return statement would.
        SetSpdInfo = RtnCode

    End Function

    ''' <summary>
    ''' Applies the form's keyboard shortcuts through GcShortcut1; the skip list stays empty, so no
    ''' control is excluded by name.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Dim SkipCtrlNmList As New List(Of String) '処理をスキップさせるコントロール名称群

        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""

            SkipCtrlNmList.Clear()

            ' The empty list is turned into a zero-length array, and the last argument is passed
            ' as False.
            CtlDef.SetShortcuts(Me, GcShortcut1, SkipCtrlNmList.ToArray, False)

            RtnCode = 0
        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 運用による表示制御
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラー発生時のエラーメッセージ</param>
    ''' <returns>0:正常終了　0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255

        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""

            '生産ロットとして使用する項目を決定
            If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
                '標準ロット要否[Y]≠必要[1]（必要[1]=必ず使う）

                'ロット情報使用しない場合、ロット情報入力位置を非表示
                With m_SpdInfo.Fld(FieldId.LOT_NO)
                    ' Both lot fields are turned off together, and since no other field uses
                    ' column 1, SpdInitialize later hides that whole column.
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                With m_SpdInfo.Fld(FieldId.LOT_RENBAN)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True

                End With
                ' The header captions and value labels for lot number and lot serial are hidden
                ' alongside the grid fields, which can leave their panel empty for
                ' ShrinkHeaderPanel to collapse.
                lblHdLotNoTitle.Visible = False '非表示
                LotNoLabel.Visible = False '非表示
                lblHdLotRenbanTitle.Visible = False '非表示
                lblLotRenban.Visible = False '非表示

            End If

            RtnCode = 0

        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 伝票機能による表示制御
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラー発生時のエラーメッセージ</param>
    ''' <returns>0:正常終了　0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255

        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""

            With m_SpdInfo.Fld(FieldId.KIKAKU)
                ' KIKAKU is in tier 3, so its caption goes to column header row 2 of column 2,
                ' with the title text taken from FK01.
                spd1_Main.ColumnHeader.Cells(.Dan - 1, .Retu).Value = FK01.gstrKIKAKU_TITLE
            End With

            '運用設定[倉庫]'
            If FK01.gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                '倉庫を使用しない場合、倉庫の表示位置を非表示
                With m_SpdInfo.Fld(FieldId.Z_SOUKO_CD)
                    ' Only the tier 0 warehouse code and the tier 0 warehouse name are switched
                    ' off; K_ and N_ warehouse fields stay as set.
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' Column 2 still holds the tier 1 and tier 2 fields and the spanning
                    ' KIKAKU, so the column stays visible. Only the warehouse field and
                    ' its header text go away.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                ' Column 3 also stays visible, since K_SOUKO_RM and the span of
                ' KIKAKU still use it.
                With m_SpdInfo.Fld(FieldId.Z_SOUKO_RM)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
            End If

            '工業納品使用不可
            If FK01.gkinoPRD_INPUT_KOU_ROW = False Then
                With m_SpdInfo.Fld(FieldId.K_KOUSEI_INSU)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' Header row Dan - 1 is row 0 for this tier 1 field. Column 9 stays visible
                    ' because SIRSK_RM in tier 3 still occupies it.
                    spd1_Main.ColumnHeader.Cells(.Dan - 1, .Retu).Value = ""
                End With
            End If
            ' Both setting checks are independent, so either, both or neither may switch fields
            ' off before success is returned.
            RtnCode = 0
        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode
    End Function


    ''' <summary>
    ''' ヘッダ領域の折り畳み処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 if any control access throws; the header layout may then be partly changed.
        Dim RtnCode As Integer = -255
        Dim tmpCtrl As Control = New Control
        Dim tmpGroupBox As Control = New Control
        Dim WK_Visible As Boolean
        Dim PanelMaxBorderline As Integer = 0


        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""

            'Groupboxの高さを設定 ヘッダー部をパネルを全て表示しない時用
            For Each tmpCtrl In HeaderPanel.Controls
                ' The type name must be exactly Panel, so classes derived from Panel are neither
                ' collapsed nor measured.
                If tmpCtrl.GetType().Name = "Panel" Then
                    WK_Visible = False
                    For Each tmpBaseCtrl As Control In tmpCtrl.Controls
                        If tmpBaseCtrl.Visible Then
                            WK_Visible = True
                            Exit For
                        End If
                    Next

                    ' A panel with no child controls also counts as empty and is collapsed; its
                    ' Top is kept, so it still takes part in the measurement below.
                    If WK_Visible = False Then
                        tmpCtrl.Enabled = False
                        tmpCtrl.Height = 0
                    End If
                End If
            Next

            'Panel全て表示されていない場合もあり最大座標を算出する
            For Each tmpCtrl In HeaderPanel.Controls
                If tmpCtrl.GetType().Name = "Panel" Then
                    With tmpCtrl
                        ' The group height is the lowest panel bottom plus 37; for example a panel
                        ' at Top 10 with Height 50 gives 60, so HeaderGroup becomes 97 high.
                        If .Top + .Height > PanelMaxBorderline Then
                            PanelMaxBorderline = CType(.Top + .Height, Integer)
                        End If
                    End With
                End If
            Next

            'panelサイズ + 37 全ヘッダー部が表示

            HeaderGroup.Height = PanelMaxBorderline + 37


            ' Success is reported once the group height has been set, even when every panel was
            ' collapsed.
            RtnCode = 0
        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' スプレッド関連の初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Dim ii As Integer
        Dim jj As Integer

        Try
            'ByRef変数の初期化
            PO_ErrMsg = ""

            ' The sheet tab strip is always shown, and the grid fills its container.
            DetailSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'サイズ指定
            DetailSpread.Dock = DockStyle.Fill

            'フォーカスインジケータ表示、セル・行カーソル無効
            SpdComm.SetFocusIndicator(DetailSpread)
            '矢印キーでのセル移動設定
            SpdComm.ChangeInputmap(DetailSpread)
            With DetailSpread
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            End With

            With spd1_Main
                'cell選択型にする。
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single '選択ブロック単一
                '行・列選択を無効にする 
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                ' The sheet is read-only with single-cell selection, so the cursor moves between
                ' cells but cannot edit them.
                .OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly

                '行・列のサイズ変更を禁止
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20.0F
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False


                '全ての項目を配置する場合の列数を設定
                .ColumnCount = m_SpdInfo.ColCnt_All

                ' Columns from ColCnt_Dsp onward hold only hidden fields such as Dummy and are
                ' hidden in one call; with 17 displayed columns and 18 in all, only column 17 is
                ' hidden here.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                ' One flag per displayed column; a column stays hidden unless some displayed field
                ' covers it.
                Dim WK_Retu_Disp(m_SpdInfo.ColCnt_Dsp - 1) As Boolean

                For ii = 0 To WK_Retu_Disp.Length - 1
                    WK_Retu_Disp(ii) = False
                Next


                Dim WK_Retu As Integer
                Dim WK_Retu_To As Integer

                ' This reads IsDisp as it is at call time. DispSetting_By_Unyou and
                ' DispSetting_By_DenpyoKinou must run before this so the fields they turn off also
                ' hide their columns. The loop stops before Dummy because
                ' hidden fields sit at or beyond ColCnt_Dsp, outside WK_Retu_Disp.
                For jj = FieldId.HIN_CD To FieldId.Dummy - 1
                    With m_SpdInfo.Fld(jj)
                        If .IsDisp Then '表示する値のみここに入ってくる
                            WK_Retu = .Retu         '何列目か
                            WK_Retu_To = .Retu + .ColSpan - 1

                            ' A spanning field marks every column it covers; BIKOU at column 4
                            ' with span 3 marks 4, 5 and 6.
                            For ii = WK_Retu To WK_Retu_To  '中にwkcol全てtrueが入る(複数列の 表示値　チェック)
                                WK_Retu_Disp(ii) = True
                            Next
                        End If
                    End With
                Next

                '表示されていない値の列を非表示
                For ii = 0 To WK_Retu_Disp.Length - 1
                    ' Column 1 is the case this catches when the lot fields are off, since no
                    ' other field uses it; columns 2, 3 and 9 keep shared fields and stay visible.
                    If WK_Retu_Disp(ii) = False Then
                        spd1_Main.Columns(ii).Visible = False
                    End If
                Next

            End With

            ' Reached after the grid size and column visibility have been fully applied.
            RtnCode = 0
        Catch ex As Exception
            Dim objMtd As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objMtd.ReflectedType.ToString() + vbCrLf + objMtd.Name 'エラーメッセージを返す
        End Try

        Return RtnCode

    End Function

#End Region

#End Region

End Class
