' Handles cell-level input on the multi-row line grid spd1_Main. When a product is picked for a
' line, it copies the product's data into the visible cells and into a per-line hidden record.
' When the product is cleared, it blanks the line and reinitializes that record, and when the
' lease end date or a quantity changes, it recomputes the dependent flag, label or count. Every
' method finds a cell as PI_FirstRow plus the Dan row offset of a field in m_SpdInfo, with Retu as
' the column, so PI_FirstRow must be the top row of a line. The hidden record sits in
' m_SpdHideFldLst at the index held in the line's Fld(25) cell, which must already hold a valid
' index, and the lease-end logic shares the closing date from g_Toksk.SEIQ_KAKUTEI_YMD. Each
' method catches its own exceptions and shows them in a message box instead of passing them to the
' caller.
Option Strict On
Option Explicit On

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    '   クラス別定数定義
    '----------------------------------------------------------------------

#Region " 汎用処理 "

    '--------------------------------------------------------------------
    '   Input時処理：品コード入力後処理
    '   （引数）PI_HenkZanHinStruct : 品マスタデータ構造体
    '           PI_FirstRow         : 変更しようとしている行番号
    '--------------------------------------------------------------------
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, ByVal PI_HenkZanHinStruct As MDL_D53_001.gtypHenkZanHin)
        ' Fills one line after a product is entered: visible cells come from PI_HenkZanHinStruct,
        ' sales-related cells are reset, the hidden record is rebuilt, the line's cell states are
        ' refreshed and, when the last line is being edited, a fresh empty line is appended below
        ' it.
        Dim wSpdHideFldLst_Idx As Integer
        Dim wSpdHideFldLst_Str As New FRM_D53_001.typSpdHideFld
        '--------------------------------------------------
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        ' Catch only stores the error text and Finally shows it only when non-empty, so a
        ' successful run shows nothing and a failure never reaches the caller.
        Try
            '非表示項目（印刷／一覧）の設定
            wSpdHideFldLst_Idx = CInt(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu))
            ' Starts from the stored record so that hidden fields not assigned below keep their
            ' current values.
            wSpdHideFldLst_Str = m_SpdHideFldLst.Item(wSpdHideFldLst_Idx)

            With m_SpdInfo
                ' Product name, spec, supplier short name, order number and order line number are
                ' shown as strings taken straight from the structure.
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, PI_HenkZanHinStruct.HIN_NM1)          ' 品名
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, PI_HenkZanHinStruct.KIKAKU)           ' 規格
                ' Only the supplier name is shown, so the supplier code is kept in the hidden
                ' record.
                wSpdHideFldLst_Str.SIRSK_CD = PI_HenkZanHinStruct.SIRSK_CD
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, PI_HenkZanHinStruct.SIRSK_RM)        ' 仕入先
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, PI_HenkZanHinStruct.JYU_NO)           ' 受注番号
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, PI_HenkZanHinStruct.LINE_NO)          ' 行番号

                ' The remaining count comes from the product data, while the entered quantity
                ' starts at zero.
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, PI_HenkZanHinStruct.HenkZanSur)       ' 残数
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, Decimal.Zero)                        ' 数量

                ' Every new product line takes its lease end date from the header text box, not
                ' from the product data.
                Call SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, txtLeaseEndYmd.Text.Trim)                  ' リース止日
                ' Both sides are compared as strings, character by character; with equal-length
                ' year-month-day digit strings that order matches date order. The flag is set when
                ' the lease end date is on or before the closing date, the equal case included.
                If txtLeaseEndYmd.Text.Trim <= Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD) Then                                              ' リース止日＜締日 → 赤フラグON
                    Call SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, True)                               ' リース止赤フラグ
                Else
                    Call SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)                         ' リース止赤フラグ
                End If

                ' Sales slip, shipment, remaining, margin, inspection and profit cells are cleared
                ' so nothing from the line's previous content stays; these writes pass False as
                ' the last argument, while the product-data writes above omit it.
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, "", False)                             ' 売上伝票番号
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, Decimal.Zero, False)                  ' 売上出荷数
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, "", False)                             ' 売上伝票NO END_NO
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, Decimal.Zero, False)                  ' 売上残数
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, "", False)                             ' 売上伝票区分
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, Decimal.Zero, False)                  ' マージン(%)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, Decimal.Zero, False)                  ' 確定マージン
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, Decimal.Zero, False)                  ' 検収数
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, Decimal.Zero, False)                  ' 確定利益

            End With

            '-------
            '   非表示項目に設定
            '-------
            ' ヘッダ情報
            wSpdHideFldLst_Str.KENSYU_MEI_SEQ = 0
            ' A newly entered product starts with zero inspection and allocation sequence numbers.
            wSpdHideFldLst_Str.HIK_MEI_SEQ = 0
            wSpdHideFldLst_Str.SIRSK_CD = PI_HenkZanHinStruct.SIRSK_CD

            ' 受注データ情報
            wSpdHideFldLst_Str.JDATA_NO = PI_HenkZanHinStruct.JDATA_NO                  ' 受注データNO
            ' The order data number and detail sequence link the hidden record to the order row
            ' the product came from.
            wSpdHideFldLst_Str.JMEI_SEQ = PI_HenkZanHinStruct.JMEI_SEQ                  ' 受注明細SEQ
            wSpdHideFldLst_Str.LEASE_END_AKA_FL = 0

            ' 売上データ情報
            wSpdHideFldLst_Str.UriDenCnt = 0                       ' 売上伝票の件数

            ' The MESSON and ZENSON groups are both seeded with the same product code, name,
            ' prices excluding tax and supplier code, with empty remarks, so they start out equal.
            wSpdHideFldLst_Str.MESSON_HIN_CD = PI_HenkZanHinStruct.HIN_CD
            wSpdHideFldLst_Str.MESSON_HIN_NM = PI_HenkZanHinStruct.HIN_NM1
            wSpdHideFldLst_Str.MESSON_TANKA = PI_HenkZanHinStruct.Hin_MESSON_TNK_NUKI
            wSpdHideFldLst_Str.MESSON_GENTANKA = PI_HenkZanHinStruct.Hin_MESSON_GEN_TNK_NUKI
            wSpdHideFldLst_Str.MESSON_BIKOU = ""
            wSpdHideFldLst_Str.MESSON_SIRSK_CD = PI_HenkZanHinStruct.SIRSK_CD


            wSpdHideFldLst_Str.ZENSON_HIN_CD = PI_HenkZanHinStruct.HIN_CD
            wSpdHideFldLst_Str.ZENSON_HIN_NM = PI_HenkZanHinStruct.HIN_NM1
            wSpdHideFldLst_Str.ZENSON_TANKA = PI_HenkZanHinStruct.Hin_MESSON_TNK_NUKI
            wSpdHideFldLst_Str.ZENSON_GENTANKA = PI_HenkZanHinStruct.Hin_MESSON_GEN_TNK_NUKI
            wSpdHideFldLst_Str.ZENSON_BIKOU = ""
            wSpdHideFldLst_Str.ZENSON_SIRSK_CD = PI_HenkZanHinStruct.SIRSK_CD

            ' Each product entry gets a new empty list of in-house maintenance entries, so entries
            ' tied to the line's previous product are dropped.
            wSpdHideFldLst_Str.lstSeibi = New System.Collections.Generic.List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)()          ' 社内整備
            wSpdHideFldLst_Str.lstSeibi.Clear()

            wSpdHideFldLst_Str.SYANAI_SEIBI_1_BIKOU = ""                                            ' 社内整備１－２ 行備考
            wSpdHideFldLst_Str.SYANAI_SEIBI_2_BIKOU = ""                                            ' 社内整備２－２ 行備考
            wSpdHideFldLst_Str.SYANAI_SEIBI_3_BIKOU = ""                                            ' 社内整備３－２ 行備考

            ' Maintenance classification code and name are taken from the product data.
            wSpdHideFldLst_Str.Hin_SEIBI_BNR_CD = PI_HenkZanHinStruct.Hin_SEIBI_BNR_CD
            wSpdHideFldLst_Str.Hin_SEIBI_BNR_NM = PI_HenkZanHinStruct.Hin_SEIBI_BNR_NM

            ' The rebuilt record is written back into m_SpdHideFldLst at the same index so later
            ' reads for this line see the new values.
            m_SpdHideFldLst.Item(wSpdHideFldLst_Idx) = wSpdHideFldLst_Str
            '-------------------------------
            '   スプレッド状態設定
            '-------------------------------
            Call SpdSetCellState_OneLine(PI_FirstRow)

            '-------
            ' EDITモードで最終行入力の場合
            '   入力Lineの次に新しいLineを作成
            '-------
            If m_GamenKyoka.HenkEdit = True AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then            ' Mod 2014/10/27
                ' The line is the last one when PI_FirstRow equals RowCount minus DanSuu; for
                ' example with 12 grid rows and 2 rows per line, a line starting at row 10 is
                ' last. In that case, while editing is permitted, the line-number cell is unlocked
                ' and made editable before a new line is added.
                With Me.m_SpdInfo
                    Me.spd1_Main.Cells(PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu).Locked = False                                      ' 行番号
                    Call SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu, True)
                End With

                ' The new line is added at the current RowCount, directly after the last row, and
                ' SpdReNumber runs after the grid has grown.
                Call SpdAddNewRow(Me.spd1_Main.RowCount)
                Call SpdReNumber()
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this handler, so the message names
            ' this class and method after the exception text.
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '   Input時処理：品コードCLEAR時処理
    '   （引数）PI_FirstRow : 変更しようとしている行番号
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_HinCd_Clear(ByVal PI_FirstRow As Integer, _
                                Optional ByVal PI_RefreshTotal As Boolean = True, _
                                Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        ' Blanks every visible cell that SpdInput_On_HinCd_Input fills or resets, resets the
        ' hidden record with Initialize and refreshes the line's cell states.
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        Dim wSpdHideFldLst_Idx As Integer
        Dim wSpdHideFldLst_Str As New FRM_D53_001.typSpdHideFld
        '--------------------------------------------------

        Try
            '非表示項目（印刷／一覧）の設定
            wSpdHideFldLst_Idx = CInt(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu))
            ' Same lookup as in product input: the Fld(25) cell is not cleared below, so the line
            ' keeps its link to the same record index.
            wSpdHideFldLst_Str = m_SpdHideFldLst.Item(wSpdHideFldLst_Idx)

            With m_SpdInfo
                '-------
                ' 項目クリア前表示用項目クリア
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "", False)                           ' 品名
                ' Unlike product input, every write here, the lease end date and its flag
                ' included, passes False as the extra argument.
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "", False)                           ' 規格
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, "", False)                           ' 仕入先
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "", False)                           ' 受注番号
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "", False)                           ' 行番号

                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, Decimal.Zero, False)                  ' 残数
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, Decimal.Zero, False)                 ' 数量

                ' The lease end date cell is cleared through the string setter rather than the
                ' date setter.
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, "", False)                            ' リース止日
                Call SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False, False)                        ' リース止赤フラグ

                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, "", False)                             ' 売上伝票番号
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, Decimal.Zero, False)                  ' 売上出荷数
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, "", False)                             ' 売上伝票NO END_NO
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, Decimal.Zero, False)                  ' 売上残数
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, "", False)                             ' 売上伝票区分
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, Decimal.Zero, False)                  ' マージン(%)
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, Decimal.Zero, False)                  ' 確定マージン
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, Decimal.Zero, False)                  ' 検収数
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, Decimal.Zero, False)                  ' 確定利益

            End With

            '   非表示項目に設定
            Call wSpdHideFldLst_Str.Initialize()
            ' The reset record is stored back at the same index so the list holds the reset
            ' values.
            Me.m_SpdHideFldLst.Item(wSpdHideFldLst_Idx) = wSpdHideFldLst_Str

            '-------------------------------
            '   スプレッド状態設定
            '-------------------------------
            Call SpdSetCellState_OneLine(PI_FirstRow)

        Catch ex As Exception
            ' Same error reporting as in SpdInput_On_HinCd_Input.
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '--------------------------------------------------------------------
    '   Input時処理：リース止日入力後処理
    '-------------------------------------------------------------------
    Private Sub SpdInput_On_LeaseEndYmd_Input(ByVal PI_FirstRow As Integer, ByVal PI_preLeaseEndYmd As String)
        ' Reacts to a changed lease end date by keeping a date label in the Fld(11) cell and the
        ' red flag in Fld(9) in line with the closing date; PI_preLeaseEndYmd is the value before
        ' the edit.
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        Try
            Dim wRetu_Str As String
            Dim wRetu_Dsp As String
            With m_SpdInfo
                ' The date is read back as a string; characters 5-6 and 7-8 are used below as
                ' month and day, so a year-month-day digit layout is expected.
                wRetu_Str = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)           ' リース止日

                '
                ' 表示列
                '
                If wRetu_Str = Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD) Then
                    ' When the new date equals the closing date, the Fld(11) cell, which otherwise
                    ' holds the sales slip number, shows the label followed by month/day cut from
                    ' the string by position.
                    wRetu_Dsp = "リース止日 " + Mid(wRetu_Str, 5, 2) + "/" + Mid(wRetu_Str, 7, 2)
                    Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, wRetu_Dsp)           ' リース止日
                Else
                    ' The cell is cleared only when the old date matched the closing date, the
                    ' case in which the label above would have been written for it; otherwise
                    ' whatever Fld(11) holds is left alone.
                    If PI_preLeaseEndYmd = Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD) Then
                        Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, "")           ' リース止日
                    End If
                End If

                '
                ' 赤Flag
                '
                If wRetu_Str <= Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD) Then                                   ' リース止日＜締日 → 赤フラグON
                    ' Same on-or-before rule as in SpdInput_On_HinCd_Input, recomputed from the
                    ' new date.
                    Call SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, True)                               ' リース止赤フラグ
                Else
                    Call SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)                              ' リース止赤フラグ
                End If

            End With

        Catch ex As Exception
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '   Input時処理：数量項目
    '
    '       項目変更→残在庫変更（ ただし、前行の残在庫＋Ｈ３項−Ｈ２項 ）
    '
    '   （引数）PI_FirstRow : 変更しようとしている行番号
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_Sur_Input(ByVal PI_FirstRow As Integer)
        ' Computes the paid stock count for a line from cells Fld(10), Fld(13) and Fld(15) and
        ' writes it to Fld(16) only when the inspection count display setting in FK01 is Ari.
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        Try
            Dim WW_Tanka As Decimal
            Dim WW_Seibi_Sur As Decimal
            Dim WW_Segyo_Sur As Decimal
            Dim WW_Yusyu_Sur As Decimal             ' 有償在庫

            With m_SpdInfo
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                WW_Seibi_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                WW_Segyo_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)

                '
                ' 有償在庫算出
                '
                If WW_Tanka = Decimal.Zero Then                                             ' 前行単価＝0
                    ' A zero Fld(10) value short-circuits to zero, so an empty quantity yields 0
                    ' rather than a negative count.
                    WW_Yusyu_Sur = Decimal.Zero
                Else                                                                        ' 前行単価＞0
                    ' 数量-完成整備下請区分1-納品数
                    WW_Yusyu_Sur = (WW_Tanka - WW_Seibi_Sur) - WW_Segyo_Sur
                End If

                ' Example: Fld(10)=10, Fld(13)=3, Fld(15)=2 gives (10-3)-2=5; a nonzero value
                ' smaller than the subtracted cells, such as 4 with 3 and 2, still gives -1. With
                ' any other setting value, the result is discarded and Fld(16) keeps its old
                ' value.
                If FK01.gunyKENSYU_SEIBI_SUMI_SUR = FKDef.genmKyokaKbn.Ari Then
                    '-------
                    ' 検収数表示有の場合
                    '-------
                    ' 検収数を表示
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, WW_Yusyu_Sur)            ' 検収数
                End If
            End With

        Catch ex As Exception
            ' Same error reporting as in the other handlers of this form.
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '   Input時処理：数量項目
    '
    '       項目変更→残在庫変更（ ただし、前行の残在庫＋Ｈ３項−Ｈ２項 ）
    '
    '   （引数）PI_FirstRow : 変更しようとしている行番号
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_MessonSur_Input(ByVal PI_FirstRow As Integer)
        ' Same calculation as SpdInput_On_Sur_Input but without the zero check on Fld(10): with
        ' Fld(10)=0, Fld(13)=3 and Fld(15)=2 the result is -5 and is used as is.
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        Try
            Dim WW_Tanka As Decimal
            Dim WW_Seibi_Sur As Decimal
            Dim WW_Segyo_Sur As Decimal
            Dim WW_Yusyu_Sur As Decimal             ' 有償在庫

            With m_SpdInfo
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                WW_Seibi_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                WW_Segyo_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)

                '
                ' 有償在庫算出
                '   数量-完成整備下請区分1-納品数
                WW_Yusyu_Sur = (WW_Tanka - WW_Seibi_Sur) - WW_Segyo_Sur

                ' As in the other quantity handlers, the result reaches Fld(16) only when
                ' FK01.gunyKENSYU_SEIBI_SUMI_SUR equals FKDef.genmKyokaKbn.Ari.
                If FK01.gunyKENSYU_SEIBI_SUMI_SUR = FKDef.genmKyokaKbn.Ari Then
                    '-------
                    ' 検収数表示有の場合
                    '-------
                    ' 検収数を表示
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, WW_Yusyu_Sur)            ' 検収数
                End If
            End With

        Catch ex As Exception
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '   Input時処理：数量項目
    '
    '       項目変更→残在庫変更（ ただし、前行の残在庫＋Ｈ３項−Ｈ２項 ）
    '
    '   （引数）PI_FirstRow : 変更しようとしている行番号
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_ZensonSur_Input(ByVal PI_FirstRow As Integer)
        ' Body identical to SpdInput_On_MessonSur_Input: the same three cells feed the same
        ' unguarded subtraction into Fld(16), so a change to the formula has to be made in both to
        ' keep them matching.
        Dim WW_ErrSyori As String = ""         'Mod GRAPE windows.forms 未統合 2017/10/26  "" ==> String.Empty

        Try
            Dim WW_Tanka As Decimal
            Dim WW_Seibi_Sur As Decimal
            Dim WW_Segyo_Sur As Decimal
            Dim WW_Yusyu_Sur As Decimal             ' 有償在庫

            With m_SpdInfo
                ' All three values come from the line starting at PI_FirstRow.
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                WW_Seibi_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                WW_Segyo_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)

                '
                ' 有償在庫算出
                '   数量-完成整備下請区分1-納品数
                WW_Yusyu_Sur = (WW_Tanka - WW_Seibi_Sur) - WW_Segyo_Sur

                If FK01.gunyKENSYU_SEIBI_SUMI_SUR = FKDef.genmKyokaKbn.Ari Then
                    '-------
                    ' 検収数表示有の場合
                    '-------
                    ' 検収数を表示
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, WW_Yusyu_Sur)            ' 検収数
                End If
            End With

        Catch ex As Exception
            Dim objStkTrc As New StackTrace()
            Dim objStkFrm As StackFrame = objStkTrc.GetFrame(0)
            WW_ErrSyori = ex.Message + vbCrLf + vbCrLf + objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + objStkFrm.GetMethod.Name
        Finally
            If WW_ErrSyori <> "" Then
                MessageBox.Show(WW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
