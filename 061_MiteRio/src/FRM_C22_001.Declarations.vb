' Declares the form's private helpers and types: a routine that turns on drop support for
' drop-down colour text boxes inside containers, plus the enums and structures that hold
' background launch details and import results. The routine recurses through nested panels and
' group boxes. The structures each carry an Initialize method that resets every field before
' reuse.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Walks only the direct children of each container passed in. Panels and group boxes that have
    ''' children are passed back into this routine, so nesting at any depth is covered. Other
    ''' control types are skipped, and an empty argument list does nothing.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        For i As Integer = 0 To PI_Container.Length - 1

            For Each ctl As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText

                        ' Count is checked first so that SideButtons(0) is never read on an empty
                        ' collection; AndAlso stops evaluation when there are no side buttons.
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso
                        CType(ctl, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                            CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren = True Then
                            InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next
        Next

    End Sub

    Private Enum MyMode
        InitErr
        Init
    End Enum

#Region "部品化対応"
    ''' <summary>
    ''' タスクの種類
    ''' </summary>
    Private Enum bgKickType
        Empty
        KickChu
    End Enum

    ''' <summary>
    ''' タスクの判定結果
    ''' </summary>
    Private Enum bgKickResult
        Ok
        Err
    End Enum

    Private Structure typBgKickInfo

        ''' <summary>タスクの種類</summary>
        Public TaskType As bgKickType

        ''' <summary>検索するタスク名</summary>
        Public TargetPgId As String

        ''' <summary>タスク検索に使用するフルパス以降(含むプログラム名)</summary>
        Public ExeFullPath As String

        ''' <summary>ShellExecuteに渡すコマンドライン引数(PCコードを渡さないこと)</summary>
        Public ExeCmdLine As String


        ''' <summary>UsingPdListに入力？</summary>
        Public IsEntryOk As Boolean

        ''' <summary>Kick呼び出し正常？</summary>
        Public IsKickOk As Boolean

        ''' <summary>キャッチしたエラー</summary>
        Public ErrMsg As String

        ''' <summary>
        ''' Puts every field back to empty or False, so a reused variable carries nothing over from
        ''' an earlier launch.
        ''' </summary>
        Public Sub Initialize()
            Me.TaskType = bgKickType.Empty
            Me.TargetPgId = ""
            Me.ExeFullPath = ""
            Me.ExeCmdLine = ""
            Me.IsEntryOk = False
            Me.IsKickOk = False
            Me.ErrMsg = ""
        End Sub
    End Structure

#End Region

    Private Structure typTorikomiResult
        ''' <summary>種類：受注#1,売上#2,発注#3,仕入#4,見積#5,入荷#6,出荷#7</summary>
        Public SyoriType As enmSyoriType

        ''' <summary>取込結果</summary>
        Public Result As enmImportResult

        ''' <summary>処理件数結果</summary>
        Public SyoriCnt As gtypSyoriCnt

        ''' <summary>エラーメッセージ</summary>
        Public ErrMsg As String

        ''' <summary>エラー処理後のフォーカス移動コントロール</summary>
        Public FocusCtl As Control

        ''' <summary>
        ''' Result starts as Err, so a result that is never set later still reads as a failure; the
        ''' counts are reset through their own Initialize.
        ''' </summary>
        Public Sub Initialize()
            Me.SyoriType = enmSyoriType.Empty
            Me.Result = enmImportResult.Err
            Me.SyoriCnt.Initialize()
            Me.ErrMsg = ""
            Me.FocusCtl = Nothing
        End Sub
    End Structure

    Private Enum enmImportResult
        Ok
        OkWarning
        Cancel
        DataErr
        Warikomi
        Err
    End Enum

    ''' <summary>
    ''' Empty takes 0, so Jyu through Sha are 1 through 7, matching the numbering in the SyoriType
    ''' comment.
    ''' </summary>
    Private Enum enmSyoriType
        Empty
        Jyu
        Uri
        Htu
        Sir
        Mit
        Nyk
        Sha
    End Enum

    ''' <summary>
    ''' There is no Empty member here, so Jyu is 0 and every member sits one below its enmSyoriType
    ''' counterpart.
    ''' </summary>
    Private Enum enmDeleteFl
        Jyu
        Uri
        Htu
        Sir
        Mit
        Nyk
        Sha
    End Enum

End Class
