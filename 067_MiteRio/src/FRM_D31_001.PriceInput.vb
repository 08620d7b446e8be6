' Recalculates one entry row of the spread when one of its inputs changes. Each handler reads
' cells of spd1_Main at row PI_FirstRow plus a field's Dan offset, in column Retu, both taken from
' m_SpdInfo. Price-category and price edits recompute the amount, and a tax-category edit resolves
' the rate for m_KjnDate.TaxKjnYmd. A changed amount or rate is passed on to SpdInput_On_Kin,
' which writes the line tax and calls RefreshTotal when PI_RefreshTotal is set, so a caller
' updating many rows can pass False to skip totals. Every handler catches its own exception and
' shows it in a message box instead of rethrowing.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Data
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Runtime.InteropServices
Imports System.Reflection


Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region " 変数定義 "

    '----------------------------------------------------------
    ' ＳＰＲ情報
    '----------------------------------------------------------
    '---------------------------------------------------------------------
    ' 指定された入力対象
    '---------------------------------------------------------------------
    '----------------------------------------------------------
    ' 仕入先の情報
    '----------------------------------------------------------
    '----------------------------------------------------------
    ' 課税区分の全明細
    '----------------------------------------------------------
    '----------------------------------------------------------
    ' 電区の情報
    '----------------------------------------------------------
    '----------------------------------------------------------
    ' 基準日付情報
    '----------------------------------------------------------
    '----------------------------------------------------------
    ' 仕入単価取得の引数
    '----------------------------------------------------------

#End Region

#Region " プライベートプロシージャ "

    ' ********************************************************************************
    '	機能: 原価単価区分変更時の処理
    ' 引数:
    '     PI_FirstRow     - IN - 対象行
    '     PI_GetTanka     - IN - 単価取得フラグ
    '     PI_RefreshTotal - IN - 合計再計算フラグ
    ' ********************************************************************************
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer, Optional ByVal PI_GetTanka As Boolean = True, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim strMSG As String = ""
        Dim sKahenFlg As Boolean = False
        Dim strGTanka As String
        Dim strHSKcd As String
        Dim strTnkKbn As String
        Dim intDKuIdx As Integer
        Dim fltSuryou As Decimal
        Dim fltKakeritu As Decimal
        Dim fltGTnk As Decimal
        Dim fltTnk As Decimal
        Dim fltSirKin As Decimal


        Try
            With m_SpdInfo
                Dim fltZeiritu As Decimal
                ' Cells are addressed as PI_FirstRow + Dan and Retu: with PI_FirstRow 6 and a
                ' field whose Dan is 1, the value is read from row 7.
                strGTanka = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                ' The m_DenkuSir index chosen by the price-category cell supplies TANKA_FUGO
                ' below; it is looked up even when PI_GetTanka is False.
                intDKuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, strGTanka)
                strHSKcd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                fltSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                fltKakeritu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                strTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)
                fltTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                fltZeiritu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu)

                ' With PI_GetTanka False, the price already in field 31 is kept as it is, sign
                ' included, and only the amount is recomputed from it.
                If PI_GetTanka Then        '単価取得
                    ' fltTnk, holding the cell's price, is handed to GetSirTnk with the item code
                    ' and price division so a supplier price can be fetched; the kakeritu is
                    ' marked as not needed.
                    Call FK08.GetSirTnk(m_FK08SirTnkArg, strHSKcd, strTnkKbn, fltTnk, FKDef.genmKakerituYouhi.NotNeed)

                    If (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti) Then
                        ' Under DenUti the price goes through AutoCalc_TankaUti with the row's
                        ' rate and the supplier's KNG_HSU_FL, with fltTnk passed as both input and
                        ' result.
                        Call AutoCalc_TankaUti(fltTnk, fltZeiritu, m_Sirsk.KNG_HSU_FL, fltTnk)
                    End If
                    ' The sign comes only from the category: a price of -120 with TANKA_FUGO 1
                    ' becomes 120, and 120 with TANKA_FUGO -1 becomes -120.
                    fltTnk = Math.Abs(fltTnk) * m_DenkuSir(intDKuIdx).TANKA_FUGO
                End If
                ' The amount is derived from price division, quantity, kakeritu and price, using
                ' the supplier's KNG_HSU_FL, into fltSirKin.
                Call AutoCalc_Kin(strTnkKbn, fltSuryou, fltKakeritu, fltTnk, m_Sirsk.KNG_HSU_FL, fltSirKin)
                ' Field 30 gets the kakeritu only when the division is exactly "K" and the
                ' quantity otherwise; the comparison is case-sensitive, so "k" takes the quantity.
                If (strTnkKbn = "K") Then
                    fltGTnk = fltKakeritu
                Else
                    fltGTnk = fltSuryou

                End If

                ' Fields 30 and 31 are written with False as the last argument; only the amount
                ' write receives sKahenFlg, so only a change reported there leads on to the tax
                ' step.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, fltGTnk, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, fltTnk, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, fltSirKin, sKahenFlg)

                ' sKahenFlg starts False, so SpdInput_On_Kin runs only if the amount write sets
                ' it; otherwise this method leaves the tax cells and totals alone.
                If sKahenFlg Then
                    Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If

            End With

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message shows the
            ' exception text followed by the class and method name.
            Dim MyTrace As New System.Diagnostics.StackTrace
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & _
                        vbCrLf & MyFrame.GetMethod().Name
        Finally
            ' The box is shown from Finally, and only when strMSG was filled, so the exception
            ' ends here and the caller carries on.
            If (strMSG <> "") Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ' ********************************************************************************
    '	機能: 加工明細フラグ変更時の処理
    ' 引数:
    '     PI_FirstRow     - IN - 対象行
    '     PI_RefreshTotal - IN - 合計再計算フラグ
    ' ********************************************************************************
    Private Sub SpdInput_On_KakouMeiFl(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim strMSG As String = ""

        ' A change of this flag recalculates nothing; it only makes the update button usable.
        Try
            '更新ボタンを使用可にする
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim MyTrace As New System.Diagnostics.StackTrace
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & _
                        vbCrLf & MyFrame.GetMethod().Name
        Finally
            If (strMSG <> "") Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ' ********************************************************************************
    '	機能: 単価変更時の処理
    ' 引数:
    '     PI_FirstRow     - IN - 処理行
    '     PI_RefreshTotal - IN - 合計再計算フラグ
    ' ********************************************************************************
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim strMSG As String = ""
        Dim sKahenFlg As Boolean = False
        Dim strTnkKbn As String
        Dim fltSuryou As Decimal
        Dim fltKakeritu As Decimal
        Dim fltTnk As Decimal
        Dim fltSirKin As Decimal


        Try
            With m_SpdInfo

                ' Unlike SpdInput_On_GTankaKbn, no price is looked up and no sign is applied: the
                ' price in field 31 is used as it stands.
                fltSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                fltKakeritu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                strTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)
                fltTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)

                ' This is the same amount calculation as on a price-category change, so both
                ' handlers give one amount for the same cells.
                Call AutoCalc_Kin(strTnkKbn, fltSuryou, fltKakeritu, fltTnk, m_Sirsk.KNG_HSU_FL, fltSirKin)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, fltSirKin, sKahenFlg)

                ' The tax step follows only when the amount write reports a change through
                ' sKahenFlg.
                If sKahenFlg Then
                    Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If

            End With

        Catch ex As Exception
            Dim MyTrace As New System.Diagnostics.StackTrace
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & _
                        vbCrLf & MyFrame.GetMethod().Name
        Finally
            If (strMSG <> "") Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ' ********************************************************************************
    '	機能: 金額変更時の処理（行消費税の計算）
    ' 引数:
    '     PI_FirstRow     - IN - 処理行
    '     PI_RefreshTotal - IN - 合計再計算フラグ
    ' ********************************************************************************
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim strMSG As String = ""
        Dim fltGenKin As Decimal
        Dim fltTaxS As Decimal
        Dim fltTaxU As Decimal

        Try
            With m_SpdInfo
                Dim intZeiritu As Integer
                ' The amount is read back from field 32, so callers must write it there before
                ' calling.
                fltGenKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu)
                intZeiritu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu)

                ' AutoCalc_LineZei takes the amount, the tax handling flag, the supplier's
                ' TAX_HSU_FL and the rate, and returns two tax values that go to fields 51 and 52.
                Call AutoCalc_LineZei(fltGenKin, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, intZeiritu, fltTaxS, fltTaxU)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, fltTaxS, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, fltTaxU, False)

                ' Price, amount and tax-category edits all reach the totals through this call when
                ' the flag is set.
                If PI_RefreshTotal Then
                    Call RefreshTotal(PI_FirstRow)
                End If
            End With
        Catch ex As Exception
            Dim MyTrace As New System.Diagnostics.StackTrace
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & _
                        vbCrLf & MyFrame.GetMethod().Name
        Finally
            If (strMSG <> "") Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ' ********************************************************************************
    '	機能: 課税区分変更時の処理
    ' 引数:
    '     PI_FirstRow     - IN - 処理行
    '     PI_RefreshTotal - IN - 合計再計算フラグ
    ' ********************************************************************************
    Private Sub SpdInput_On_Kazei(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim strMSG As String = ""
        Dim strZeiKbn As String
        Dim intZeiritu As Integer
        Dim sKahenFlg As Boolean = False

        Try
            With m_SpdInfo
                ' The category is trimmed before the lookup, so padding in the cell does not
                ' change which rate is found.
                strZeiKbn = Trim(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu))
                ' The rate is taken from all tax categories in m_KazeiAll for the tax base date
                ' held in m_KjnDate.
                intZeiritu = MDL_FK14.FK14_GetZeirit(m_KazeiAll, strZeiKbn, m_KjnDate.TaxKjnYmd)

                ' The new rate goes to field 50, and the line tax is recalculated only if this
                ' write reports a change.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, intZeiritu, sKahenFlg)

                If sKahenFlg Then
                    Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If

                ' RefreshTotal runs here even when the rate is unchanged; when the rate did change
                ' and PI_RefreshTotal is True, SpdInput_On_Kin has already refreshed once, so this
                ' is a second call.
                If PI_RefreshTotal Then
                    Call RefreshTotal(PI_FirstRow)
                End If
            End With
        Catch ex As Exception
            Dim MyTrace As New System.Diagnostics.StackTrace
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & _
                        vbCrLf & MyFrame.GetMethod().Name
        Finally
            If (strMSG <> "") Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
