' Declares the private modes, grid column indexes, permission flags and background-task records
' used by this screen's partial class, plus three helpers. The font helper applies a new form font
' size and saves it as a per-user setting under the key that ReadUnyo_Settei later reads into
' g_Settei. ReadUnyo_Settei loads the saved display and function flags. GetSeibiNm fills the name
' combo editor from the maintenance price master for one product code. Each helper collects any
' exception text in strMsg and shows one message box from Finally when strMsg is non-empty.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.Runtime.InteropServices
Imports Common
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "フォーム定数宣言"
#End Region

#Region "フォーム定義型定義"
    ''' <summary>
    ''' InitErr is 0, and values 1–3 and 4–6 form two parallel Add/Edit/Delete sets.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0

        Add_1 = 1
        Edit_1 = 2
        Delete_1 = 3
        Add_2 = 4
        Edit_2 = 5
        Delete_2 = 6

    End Enum

    ''' <summary>
    ''' Members without explicit values number on from DelChk = 0, so HIN_CD is 1 and
    ''' SYANAI_SEIBI_3_SUR is 12. These values double as field indexes into m_SpdInfo.Fld.
    ''' </summary>
    Private Enum fldId
        DelChk = 0
        HIN_CD
        Hin_HIN_NM
        KIKAKU
        MI_SEIBI_SUR
        SUR
        BIKOU
        SYANAI_SEIBI_1_ZAN_SUR
        SYANAI_SEIBI_1_SUR
        SYANAI_SEIBI_2_ZAN_SUR
        SYANAI_SEIBI_2_SUR
        SYANAI_SEIBI_3_ZAN_SUR
        SYANAI_SEIBI_3_SUR

        ''' <summary>
        ''' Count_Dsp takes the next value, 13, which is the number of fields listed above it.
        ''' </summary>
        Count_Dsp

        ''' <summary>
        ''' Reusing 13 here makes the fields after this point continue directly after the listed
        ''' ones. KENSYU_DATA_NO becomes 14 and Hin_TANPIN_FL becomes 18.
        ''' </summary>
        SEIBI_MEI_SEQ = Count_Dsp
        KENSYU_DATA_NO
        KENSYU_MEI_SEQ

        Hin_JIGYOU_CD
        Hin_ZAIKO_YOUHI
        Hin_TANPIN_FL

        ''' <summary>
        ''' Count_All ends up as 19. Adding a member anywhere above it shifts every later index and
        ''' this total.
        ''' </summary>
        Count_All
    End Enum

    Private Structure typKengen
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure

    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim RowAdd As Boolean
        Dim RowIns As Boolean
        Dim RowDel As Boolean
        Dim RowMov As Boolean
        Dim DbKousin As Boolean

        ''' <summary>
        ''' Initialize allows value editing, row deletion and database update, and disables adding,
        ''' inserting and moving rows.
        ''' </summary>
        Sub Initialize()
            EditValue = True
            RowAdd = False
            RowIns = False
            RowDel = True
            RowMov = False
            DbKousin = True

        End Sub
    End Structure

    Public Structure typSouko
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String

        Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
        End Sub
    End Structure

    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim SUR As Decimal

        ''' <summary>
        ''' Initialize resets the line count and the quantity total to zero.
        ''' </summary>
        Sub Initialize()
            LineCnt = 0
            SUR = 0

        End Sub
    End Structure
    Private Structure typTarget
        Dim SEIBI_DATA_NO As Integer
        Dim KENSYU_DATA_NO As Integer

        Sub Initialize()
            SEIBI_DATA_NO = 0
            KENSYU_DATA_NO = 0
        End Sub
    End Structure

    Private Structure typKjnDate
        Dim StartUpSysYmd As String
        Dim DefaultDenYmd As String

        ''' <summary>
        ''' Initialize clears only DefaultDenYmd, so StartUpSysYmd keeps whatever it held before.
        ''' </summary>
        Sub Initialize()
            DefaultDenYmd = ""
        End Sub
    End Structure

    Private Structure typPreVal
        Dim JigyouCd As String

        Sub Initialize()
            JigyouCd = ""
        End Sub
    End Structure


#Region "bgwKick関連型定義"
    Private Enum bgKickResult
        Ok = 0
        Err
    End Enum

    ''' <summary>
    ''' Empty is 0, and the task kinds that follow take 1 through 4.
    ''' </summary>
    Private Enum bgKickType
        Empty = 0

        Mst_NoWait
        MstExe
        MstExe_NoWait

        KickXxx
    End Enum

    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String

        ''' <summary>
        ''' Initialize starts both IsEntryOk and IsKickOk as False, so success must be set
        ''' explicitly.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
#End Region

#Region "bgwkousin関連型定義"
    Private Enum bgKousinType
        Empty = 0

        DataInsert
        DataUpdate
        DataDelete
    End Enum

    Private Enum bgKousinResult
        Ok = 0
        Warikomi
        Err
        Warning
    End Enum

    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim DenNoMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        ''' <summary>
        ''' Result starts as Err, so a task that never records an outcome reads as failed. FocusRow
        ''' and FocusCol start at -1, which is outside any grid index.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            DenNoMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)
#End Region

#End Region

#Region "フォーム変数宣言"
#End Region

#Region "Fromsettei"
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim strMsg As String = ""
        Dim TmpFont As System.Drawing.Font

        Try

            '入力エリアにフォーカスを当てる
            HideEditor(True)
            ' The active cell goes to the DelChk column of the current row after the editor is
            ' hidden, before the font changes.
            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.DelChk).Retu)
            TmpFont = Me.Font
            ' Only the size changes; the font family stays that of the current form font.
            Me.Font = New System.Drawing.Font(TmpFont.Name, PI_fontSize)

            ' The size is read back from Me.Font and stored under the key FormFontSize for screen
            ' D55 and the current user. The second pass of ReadUnyo_Settei reads this key into
            ' FromFontSize.
            FK01.FK01_WriteUnyoInfo("D55", gstrInpMan, _
                                   "FormFontSize", CStr(Me.Font.Size), "")


        Catch ex As Exception
            ' Frame 0 of this trace is the current method, so the message ends with the class and
            ' method name where the catch ran.
            Dim MyStackTrace As New System.Diagnostics.StackTrace(0)
            Dim MyStackFrame As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & MyStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & MyStackFrame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show( _
                    strMsg, C_GAMEN_NAME, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub ReadUnyo_Settei()
        Dim strMsg As String = ""
        Dim UnyoInfo_All As New List(Of FK01.gtypUnyoInfo)
        Try
            With g_Settei

                '表示項目ファイル読込
                '運用共通ファイル読込
                If gunyHYOJI_SETTEI_TANTO = genmKyokaKbn.Ari Then

                    '担当者でログイン時
                    FK01.FK01_GetUnyoInfo("D55", gstrInpMan, "", UnyoInfo_All, strMsg)

                Else

                    '部課でログイン時
                    FK01.FK01_GetUnyoInfo("D55", "9999", "", UnyoInfo_All, strMsg)

                End If
                For i As Integer = 0 To UnyoInfo_All.Count - 1
                    Dim UNYO_KEY As String = UnyoInfo_All(i).UNYO_KEY

                    ' Only the value "1" gives True. For example, "0" or "" gives False.
                    Dim IsOn As Boolean = If(UnyoInfo_All(i).UNYO_VAL = "1", True, False)
                    For j As Integer = 0 To .Hyoji_ItemName.Count - 1
                        If UNYO_KEY = .Hyoji_ItemName(j) Then
                            .Hyoji_ItemValue(j) = IsOn
                            ' The search stops at the first matching name, so a duplicate name
                            ' later in Hyoji_ItemName is never updated. Keys with no matching name
                            ' are ignored.
                            Exit For

                        End If
                    Next
                Next

                '項目毎表示、入力可、不可
                FK01.FK01_GetUnyoInfo("D55", gstrInpMan, "", UnyoInfo_All, strMsg)

                For i As Integer = 0 To UnyoInfo_All.Count - 1
                    Dim UNYO_KEY As String = UnyoInfo_All(i).UNYO_KEY

                    Dim IsOn As Boolean = If(UnyoInfo_All(i).UNYO_VAL = "1", True, False)
                    If UNYO_KEY = "FormFontSize" Then
                        ' The FormFontSize key is taken as the raw stored value rather than as a
                        ' flag. No Kinou_ItemName entry is checked for it.
                        .FromFontSize = UnyoInfo_All(i).UNYO_VAL

                    Else
                        For j As Integer = 0 To .Kinou_ItemName.Count - 1
                            If UNYO_KEY = .Kinou_ItemName(j) Then
                                .Kinou_ItemValue(j) = IsOn
                                Exit For
                            End If
                        Next

                    End If
                Next
            End With


        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace(0)
            Dim MyStackFrame As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & MyStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & MyStackFrame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show( _
                    strMsg, C_GAMEN_NAME, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "GetSeibiNm"
    ''' <summary>
    ''' 品番から整備名を取得して表示
    ''' </summary>
    ''' <param name="PI_HinCd"></param>
    ''' <remarks></remarks>
    Private Sub GetSeibiNm(ByVal PI_HinCd As String)
        Dim strMsg As String = ""
        Dim Ret As Com01Def.Com01Err
        Dim SqlSb As New System.Text.StringBuilder
        Dim TmpDs As DataSet = Nothing


        Try

            '初期化
            cboEditor_SeibiNm.Items.Clear()
            '念のため、一端テキスト空
            cboEditor_SeibiNm.Text = ""

            'SQL文生成
            SqlSb.Length = 0
            '品番＜＞単価コード紐付け
            SqlSb.AppendLine("SELECT SEIBI_NM FROM M71_SEIBI_TANKA AS M71  ")
            ' The WHERE clause tests M52.HIN_CD, so M71 rows without a matching product row are
            ' dropped, and the LEFT JOIN acts as an inner join.
            SqlSb.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            SqlSb.AppendLine(" M52.SEIBI_BNR_CD = M71.SEIBI_BNR_CD AND ")
            ' Single quotes are doubled so the value stays inside the SQL literal. For example,
            ' A'B becomes 'A''B'.
            SqlSb.AppendLine(" M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            SqlSb.AppendLine("WHERE ")
            SqlSb.AppendLine(" M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND ")
            SqlSb.AppendLine(" M71.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            TmpDs = New DataSet
            Ret = FK01.gcnnMain.ExecuteAdapter(SqlSb.ToString, TmpDs)
            ' Ok lists every returned name. Inv leaves the cleared combo empty without a message.
            ' Any other result sets a failure message.
            Select Case Ret
                Case Com01Def.Com01Err.Ok

                    Dim Cnt As Integer
                    For Cnt = 0 To TmpDs.Tables(0).Rows.Count - 1
                        ' Names are added in the order the query returns them, and duplicates are
                        ' not removed.
                        cboEditor_SeibiNm.Items.Add(CStr(TmpDs.Tables(0).Rows(Cnt)("SEIBI_NM")).ToString)

                    Next

                Case Com01Def.Com01Err.Inv
                    Exit Sub

                Case Else
                    strMsg = "整備単価マスタから整備名の取得に失敗しました"
                    ' Exit Sub inside Try still runs Finally, so the failure message is shown.
                    Exit Sub

            End Select

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace(0)
            Dim MyStackFrame As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & MyStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & MyStackFrame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show( _
                    strMsg, C_GAMEN_NAME, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region


End Class
