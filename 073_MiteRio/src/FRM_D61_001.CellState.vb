' Decides, for one record of the main spread grid, which cells the user may edit and which colour
' is passed for each. The record starts at a given row, and each field is found by adding that
' field's row offset from m_SpdInfo to the start row and taking its column. Whether the record's
' HIN_CD cell is blank picks one of two rule sets. In the filled case, a stock flag and a lot flag
' read from the same record gate many cells, and the gunyUSE_SOUKO setting decides whether the
' warehouse code cells are touched at all. All changes go through SpdComm.SetCellState_Editable,
' so where a cell is set more than once the last call decides its state, and any exception ends as
' a message box rather than reaching the caller.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic
Imports System.Math
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Net.Mail
Imports FarPoint.Win

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '<ｸﾗｽ共通変数>--------------------------------------------------------------------------
    '</ｸﾗｽ共通変数>-------------------------------------------------------------------------

    ''' <summary>スプレッドの入力規則を設定します（１行）</summary>
    ''' <param name="PI_FirstRow">[IN]スプレッドの設定行</param>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' The Catch block is the only place that fills this text, and the Finally block shows a
        ' message only when it is non-empty, so it serves both as the error text and as the error
        ' flag.
        Dim wmsgTitle As String = ""
        ' Option Strict is Off, so the integer read from the grid converts implicitly to this
        ' enum; the comparisons with genmZaikoYouhi.Need below gate the stock-related cells.
        Dim wZAIKO_YOUHI As genmZaikoYouhi
        ' Filled the same way from the record's Hin_LOT_FL cell and compared with genmLotFl.LOT to
        ' decide whether LOT_NO stays open.
        Dim wmLotFl As genmLotFl
        Dim iColor_Editable As System.Drawing.Color
        Dim iColor_Disable As System.Drawing.Color
        Dim iColor_Editable2 As System.Drawing.Color
        ' Light cyan marks order and customer fields, orange marks stock quantity fields, and
        ' CtlDef.unfocusBackColor is passed for the rest.
        iColor_Editable = System.Drawing.Color.FromArgb(192, 255, 255)
        ' This colour is passed both for cells made editable (HIN_CD, DelChk) and for cells whose
        ' editability depends on the stock flag, so the colour alone does not tell a cell's state.
        iColor_Disable = CtlDef.unfocusBackColor
        iColor_Editable2 = System.Drawing.Color.FromArgb(255, 224, 192)

        ' Errors are caught and reported here, not rethrown, so a caller cannot tell that the
        ' setup stopped part way; cells set before the failure keep their new state and later
        ' cells keep their old one.
        Try
            ' Every .Fld(...) below reads from m_SpdInfo: the row is PI_FirstRow plus the field's
            ' Dan, and the column is its Retu. For example, a record starting at row 6 with a
            ' field whose Dan is 1 and Retu is 4 addresses row 7, column 4.
            With m_SpdInfo

                Dim mintJYUTYU_KAITEI_NO As Integer = _
                        SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.MEI_SEQ).Dan, .Fld(fldId.MEI_SEQ).Retu)
                ' Despite its name, this holds the text of the record's HIN_CD cell, and the blank
                ' test on it chooses which rule set applies.
                Dim mintHATYU_NO As String = _
                    SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)
                ' Read before any cell state changes, so both branches see the flag as it was when
                ' the routine was called.
                wZAIKO_YOUHI = _
                    SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu)

                '品名ｺｰﾄﾞ取得
                Dim wHINCD As String = _
                    SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SOUKO_CD).Dan, .Fld(fldId.Z_SOUKO_CD).Retu)

                ' Only the filled-code branch uses this flag, when it decides whether the LOT_NO
                ' cell stays editable.
                wmLotFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu)
                '受注変換機能（計画数を編集可にする）20140211
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, True, iColor_Disable)

                ' The FarPoint Locked property is cleared directly on the cell, as well as through
                ' the helper on the next line, so the delete check cell can be used on every
                ' record.
                spd1_Main.Cells(PI_FirstRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = False
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, True, iColor_Disable)
                ' Trim makes a code made only of spaces count as blank, so such a row gets the
                ' locked layout below.
                If Trim(mintHATYU_NO) = "" Then

                    ' With no code entered, only the code and lot cells stay open, so the user can
                    ' enter the code first.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, True, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, True, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_RENBAN).Dan, .Fld(fldId.LOT_RENBAN).Retu, True, iColor_Disable)
                    ' This later call for LOT_NO overrides the one two lines above: the cell stays
                    ' editable, but Nothing is passed as its colour instead of iColor_Disable.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, True, Nothing)

                    ' From here on, every descriptive, quantity, size, price and amount cell of
                    ' the record is locked and passed Nothing as its colour.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, False, Nothing)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_INSU).Dan, .Fld(fldId.Z_INSU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_INSU).Dan, .Fld(fldId.K_INSU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_INSU).Dan, .Fld(fldId.N_INSU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, False, Nothing)

                    ' The warehouse code cells are changed only when gunyUSE_SOUKO equals
                    ' genmKyokaKbn.Ari; otherwise they keep whatever state they already had.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SOUKO_CD).Dan, .Fld(fldId.Z_SOUKO_CD).Retu, False, Nothing)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_1).Dan, .Fld(fldId.Z_SUNPOU_1).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_2).Dan, .Fld(fldId.Z_SUNPOU_2).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_3).Dan, .Fld(fldId.Z_SUNPOU_3).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_4).Dan, .Fld(fldId.Z_SUNPOU_4).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_TANKA).Dan, .Fld(fldId.Z_TANKA).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_TANKA).Dan, .Fld(fldId.K_TANKA).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_TANKA).Dan, .Fld(fldId.N_TANKA).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_1).Dan, .Fld(fldId.K_SUNPOU_1).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_2).Dan, .Fld(fldId.K_SUNPOU_2).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_3).Dan, .Fld(fldId.K_SUNPOU_3).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_4).Dan, .Fld(fldId.K_SUNPOU_4).Retu, False, Nothing)

                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SOUKO_CD).Dan, .Fld(fldId.K_SOUKO_CD).Retu, False, Nothing)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_1).Dan, .Fld(fldId.N_SUNPOU_1).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_2).Dan, .Fld(fldId.N_SUNPOU_2).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_3).Dan, .Fld(fldId.N_SUNPOU_3).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_4).Dan, .Fld(fldId.N_SUNPOU_4).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, False, Nothing)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_TANI_JUR).Dan, .Fld(fldId.Z_TANI_JUR).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_TANI_JUR).Dan, .Fld(fldId.K_TANI_JUR).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_TANI_JUR).Dan, .Fld(fldId.N_TANI_JUR).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_G_TANKA_KBN).Dan, .Fld(fldId.Z_G_TANKA_KBN).Retu, False, Nothing)

                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SOUKO_CD).Dan, .Fld(fldId.N_SOUKO_CD).Retu, False, Nothing)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_G_TANKA_KBN).Dan, .Fld(fldId.K_G_TANKA_KBN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_G_TANKA_KBN).Dan, .Fld(fldId.N_G_TANKA_KBN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_KIN).Dan, .Fld(fldId.Z_KIN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_KIN).Dan, .Fld(fldId.K_KIN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_KIN).Dan, .Fld(fldId.N_KIN).Retu, False, Nothing)
                    ' This branch covers the same set of fields as the filled branch, so calling
                    ' the routine again after a row's code changes resets every cell either branch
                    ' touches. A field added to one branch needs a matching call in the other.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_KOUSEI_INSU).Dan, .Fld(fldId.K_KOUSEI_INSU).Retu, False, Nothing)
                Else
                    ' A code is present: the code, lot, name and unit cells stay editable, and
                    ' later calls in this branch decide the rest.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, True, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, True, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_RENBAN).Dan, .Fld(fldId.LOT_RENBAN).Retu, True, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, True, iColor_Disable)
                    ' KIKAKU is the only cell in this group that is passed Nothing as its colour
                    ' instead of iColor_Disable.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, True, iColor_Disable)
                    ' This call overrides the earlier LOT_NO call: the cell stays open only for
                    ' lot-managed items. For example, if Hin_LOT_FL holds a value other than
                    ' genmLotFl.LOT, False is passed and LOT_NO ends locked.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, wmLotFl = genmLotFl.LOT, iColor_Disable)

                    ' Quantities, remarks, the Z_ sizes and the three unit prices are opened
                    ' whatever the stock flag holds, all with the light cyan colour.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_INSU).Dan, .Fld(fldId.Z_INSU).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_INSU).Dan, .Fld(fldId.K_INSU).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_INSU).Dan, .Fld(fldId.N_INSU).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, True, iColor_Editable)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_1).Dan, .Fld(fldId.Z_SUNPOU_1).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_2).Dan, .Fld(fldId.Z_SUNPOU_2).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_3).Dan, .Fld(fldId.Z_SUNPOU_3).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SUNPOU_4).Dan, .Fld(fldId.Z_SUNPOU_4).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_TANKA).Dan, .Fld(fldId.Z_TANKA).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_TANKA).Dan, .Fld(fldId.K_TANKA).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_TANKA).Dan, .Fld(fldId.N_TANKA).Retu, True, iColor_Editable)

                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        ' Z_SOUKO_CD is gated twice: the cell is changed only when warehouses are
                        ' in use, and it is then opened only when the item's stock flag equals
                        ' genmZaikoYouhi.Need.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_SOUKO_CD).Dan, .Fld(fldId.Z_SOUKO_CD).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable)
                    End If

                    ' These repeat the earlier calls for Z_TANKA and K_TANKA with the same
                    ' arguments, so the final state of these two cells is unchanged.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_TANKA).Dan, .Fld(fldId.Z_TANKA).Retu, True, iColor_Editable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_TANKA).Dan, .Fld(fldId.K_TANKA).Retu, True, iColor_Editable)

                    ' From here on, most cells depend on the stock flag. If Hin_ZAIKO_YOUHI holds
                    ' anything other than Need, False is passed and the K_ and N_ sizes, SIRSK_RM
                    ' and CHECK_MK are locked; otherwise they are opened.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_1).Dan, .Fld(fldId.K_SUNPOU_1).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_2).Dan, .Fld(fldId.K_SUNPOU_2).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_3).Dan, .Fld(fldId.K_SUNPOU_3).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SUNPOU_4).Dan, .Fld(fldId.K_SUNPOU_4).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_1).Dan, .Fld(fldId.N_SUNPOU_1).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_2).Dan, .Fld(fldId.N_SUNPOU_2).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_3).Dan, .Fld(fldId.N_SUNPOU_3).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_4).Dan, .Fld(fldId.N_SUNPOU_4).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)

                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        ' Both sides of AndAlso test the same value, so K_SOUKO_CD follows the
                        ' same stock-flag rule as its neighbours, again only when warehouses are
                        ' in use.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_SOUKO_CD).Dan, .Fld(fldId.K_SOUKO_CD).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need AndAlso wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    End If

                    ' These repeat the calls for N_SUNPOU_4 and SIRSK_RM made above with the same
                    ' arguments, so those cells end in the same state.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SUNPOU_4).Dan, .Fld(fldId.N_SUNPOU_4).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Disable)

                    ' The unit-conversion, price-class, amount and K_KOUSEI_INSU cells follow the
                    ' stock flag like the cells above, but are passed the orange colour instead of
                    ' iColor_Disable.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_TANI_JUR).Dan, .Fld(fldId.Z_TANI_JUR).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_TANI_JUR).Dan, .Fld(fldId.K_TANI_JUR).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_TANI_JUR).Dan, .Fld(fldId.N_TANI_JUR).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_G_TANKA_KBN).Dan, .Fld(fldId.Z_G_TANKA_KBN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_G_TANKA_KBN).Dan, .Fld(fldId.K_G_TANKA_KBN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_G_TANKA_KBN).Dan, .Fld(fldId.N_G_TANKA_KBN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.Z_KIN).Dan, .Fld(fldId.Z_KIN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_KIN).Dan, .Fld(fldId.K_KIN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_KIN).Dan, .Fld(fldId.N_KIN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_KOUSEI_INSU).Dan, .Fld(fldId.K_KOUSEI_INSU).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)

                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        ' N_SOUKO_CD is changed only when warehouses are in use, and it is then
                        ' opened only for items whose stock flag equals Need.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_SOUKO_CD).Dan, .Fld(fldId.N_SOUKO_CD).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    End If

                    ' K_KIN and N_KIN were already set with these same arguments, so these calls
                    ' leave both cells as they were.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.K_KIN).Dan, .Fld(fldId.K_KIN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.N_KIN).Dan, .Fld(fldId.N_KIN).Retu, wZAIKO_YOUHI = genmZaikoYouhi.Need, iColor_Editable2)
                End If

            End With

        Catch ex As Exception
            ' The StackTrace is created inside this method, so frame 0 is this routine, and the
            ' message names its declaring type and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The text starts with the exception message, followed by the type and method name,
            ' with blank lines between them.
            wmsgTitle = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            ' The message appears only when the Catch block filled the text, titled with
            ' C_GAMEN_NAME; on success nothing is shown.
            If wmsgTitle <> "" Then
                MessageBox.Show(wmsgTitle, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
