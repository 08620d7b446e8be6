' Holds the part of the form that picks a saved condition and prepares drag-and-drop on child
' controls. Opening the condition combo's dropdown shows a separate selection dialog instead of
' the built-in list. When that dialog returns OK, the chosen name becomes the combo's only item,
' and the condition is loaded into MDL_LZ61_Main.m_curJoken as either a default or a user
' condition. The form's save buttons are then enabled to match, and the detail settings are
' rebuilt. Errors are collected into a message string and shown once, in the Finally block.
Partial Public Class OutputItemForm
    Inherits System.Windows.Forms.Form

    '#46
    ''' <summary>
    ''' タブ順
    ''' </summary>
    ''' <remarks>タブ順にタブクリックイベントが発生することに手動で対応する。タブ順に追加する。</remarks>
    Private Enum enmTab
        General
        Koumoku
        Kihon
        Meisai
        Sonota
        Insatu
    End Enum

#Region "■□■ 初期処理 ■□■"

    '#46 定数、変数定義場所から移動

#Region "画面(フォーム)のイベント"

    '============================================================================================
    '　機能： 画面Loadイベント
    '　引数： (I)e.... イベントクラス
    '============================================================================================
    Private Sub FRM_LZ61_002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

#End Region

#Region "■□■ 条件選択 ■□■"

    '============================================================================================
    ' 機能：条件コンボのドロップダウン前処理（条件一覧画面を表示）
    ' 引数：
    '       (I)  sender
    '       (I)  DropDownOpeningEventArgs
    '============================================================================================
    Private Sub cboJoken_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim strMSG As String = ""
        Dim frmLZ61_Join As FRM_FK12_002 = Nothing
        Try
            ' Cancelling the combo's own dropdown means the dialog below is the only way a user
            ' picks a condition.
            e.Cancel = True
            ' The dialog receives the current combo text and the shared default-condition list.
            frmLZ61_Join = New FRM_FK12_002(Me.cboJoken.Text, MDL_LZ61_Main.m_defaultJoken)
            If frmLZ61_Join.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' Only an OK result changes the condition; any other result leaves the combo and
                ' m_curJoken untouched.
                JokenSelectChanged(frmLZ61_Join.m_SelectedNm)
            End If
        Catch ex As Exception
            Dim st As Diagnostics.StackTrace = New Diagnostics.StackTrace()
            Dim sf As Diagnostics.StackFrame = st.GetFrame(0)
            ' Frame 0 of a trace built here is this method, so the message names this class and
            ' handler after the exception text.
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理    
            If Not frmLZ61_Join Is Nothing Then
                ' Disposing in Finally releases the dialog even when ShowDialog or
                ' JokenSelectChanged throws.
                frmLZ61_Join.Dispose()
                frmLZ61_Join = Nothing
            End If
            '★ エラーメッセージを表示してプログラムを中断
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 条件が選択された場合、変更前の条件の登録処理、および変更後の条件の詳細設定へのデータ転送を行う
    ''' </summary>
    ''' <param name="PI_JokenNm">選択された条件[明細書名]</param>
    ''' <remarks></remarks>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)
        Dim strMSG As String = ""

        Try
            ' After clearing, the combo holds just the selected name, so index 0 and SelectedItem
            ' below always refer to it.
            Me.cboJoken.Items.Clear()
            '条件一覧から渡された値をセットする
            Me.cboJoken.AddList(PI_JokenNm, "")
            Me.cboJoken.SelectedIndex = 0 'もし一覧で選択された条件が一つ目と同じ項目だとコンボを押せなくなるため念のため

            ' Names in the default list take the default branch; every other name is loaded as a
            ' user condition.
            If FK12_Joken.CheckIsDefaultJoken(Me.cboJoken.SelectedItem.Text, MDL_LZ61_Main.m_defaultJoken) = True Then
                'デフォルト条件の場合の処理
                If CellDefinitions.SetDefaultJoken(MDL_LZ61_Main.m_curJoken, Me.cboJoken.SelectedItem.Text, strMSG) < 0 Then
                    ' A negative result skips the button changes and GetSyosaiJoken; Finally shows
                    ' strMSG if it is not empty.
                    Exit Try
                End If
                ' For a default condition, btnHozonNamae is the only one of the three save buttons
                ' left enabled.
                Me.btnHozonUwagaki.Enabled = False
                Me.btnHozonNamae.Enabled = True
                Me.btnHozonSakujo.Enabled = False
            Else
                'ユーザー条件の場合の処理
                If CellDefinitions.SetUserJoken(MDL_LZ61_Main.m_curJoken, Me.cboJoken.SelectedItem.Text, strMSG) < 0 Then
                    ' If a user condition fails to load, this falls back to the first default
                    ' condition. The fallback takes the default branch, which has no further
                    ' fallback, so the recursion stops after one level. This call's own message is
                    ' shown after the inner call returns.
                    Call JokenSelectChanged(MDL_LZ61_Main.m_defaultJoken.Item(0))
                    Exit Try
                End If

                ' For a user condition, all three save buttons are enabled.
                Me.btnHozonUwagaki.Enabled = True
                Me.btnHozonNamae.Enabled = True
                Me.btnHozonSakujo.Enabled = True
            End If

            ' ①全般タブ　詳細設定作成処理
            Call GetSyosaiJoken(strMSG)

        Catch ex As Exception
            Dim st As Diagnostics.StackTrace = New Diagnostics.StackTrace()
            Dim sf As Diagnostics.StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '★ エラーメッセージを表示してプログラムを中断
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region "■□■ 汎用子ルーチン ■□■"

    '#65-1 戻り値なし変更
    ''' <summary>
    ''' ドラッグドロップ取得　ON/OFF
    ''' </summary>
    ''' <param name="PI_Container">コントロールコンテナ(パネル/グループボックス)</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        ' Each container passed in is scanned separately, and only its direct children are
        ' examined at this level.
        For i As Integer = 0 To PI_Container.Length - 1

            For Each WK_Cnt As Control In PI_Container(i).Controls

                Select Case True
                    ' Drop is turned on for the dropdown only when the control has at least one
                    ' side button and the first one is shown.
                    Case TypeOf WK_Cnt Is Ctl_GcColorText
                        With CType(WK_Cnt, Ctl_GcColorText)
                            'ドラッグ有の場合、ドラッグ有ON
                            If .SideButtons.Count > 0 AndAlso _
                               Not .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                .DropDown.AllowDrop = True
                            End If
                        End With
                    ' Panels and group boxes are searched recursively; any other control type is
                    ' left unchanged.
                    Case TypeOf WK_Cnt Is Panel, _
                         TypeOf WK_Cnt Is GroupBox
                        'グループボックスはデザイン時にドラッグドロップを許可しないコントロール群に追加せず。
                        'IsDragDropObjはグループボックスにチェックを行うためここで処理。
                        If WK_Cnt.HasChildren Then
                            ' A single container is passed as a one-element ParamArray, so nesting
                            ' is handled to any depth.
                            Call InitChildCtrlAllowDrop(WK_Cnt)
                        End If
                End Select
            Next WK_Cnt

        Next i

    End Sub

#End Region

End Class
