' Positions WinForms forms on screen and moves keyboard focus through a form's tab order.
' COM09_LocateForm puts a form in a left, right or centered column and a top, bottom or centered
' row. It measures these from the working area of the first entry in Screen.AllScreens.
' LocateForm_CenterParent centers a form over another form and keeps it inside the working area of
' the monitor that holds it. SetFocusToNextControl walks GetNextControl from a given control and
' skips controls that cannot take focus, unchecked radio buttons and buttons of the starting
' button's own group. Each routine catches its own exceptions and shows them in a message box
' instead of passing them to the caller.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Public Module Com09
    '検索共通モジュール

    Private Const C_MODULE_NAME As String = "MDL_COM09"

    'フォーム位置選択定数 
    Public Enum Com09_PosH As Integer
        ''' <summary>
        ''' Center is the fallback branch, so any value other than Left or Right, including an
        ''' undefined integer cast to this enum, centers the form horizontally.
        ''' </summary>
        Center
        Left
        Right
    End Enum
    Public Enum Com09_PosV As Integer
        ''' <summary>
        ''' Center is likewise the fallback for the vertical choice when the value is neither Top
        ''' nor Bottom.
        ''' </summary>
        Center
        Top
        Bottom
    End Enum

    '--------------------------------------------------------------------------------
    '   機能      : フォームの位置決め 
    '   返り値    : 
    '   機能説明  : 
    '   備考      : マルチモニタ用
    '--------------------------------------------------------------------------------
    Public Sub COM09_LocateForm(ByRef PI_Form As System.Windows.Forms.Form, PI_PosH As Com09_PosH, PI_PosV As Com09_PosV)

        Dim WL_Screen() As Screen   'モニタ 
        Dim WL_ErrMsg As String = "" 'エラーメッセージ 

        ' Exceptions are not rethrown: the message built in Catch is shown from Finally, so the
        ' caller cannot tell that positioning failed.
        Try

            'マルチモニタ対応 
            WL_Screen = Screen.AllScreens

            'Ｘ座標 
            Select Case PI_PosH
                Case Com09_PosH.Left
                    ' Left = 0 and Top = 0 are absolute screen coordinates, not the origin of the
                    ' working area.
                    PI_Form.Left = 0
                Case Com09_PosH.Right
                    ' Right alignment uses the width of the first screen's working area, e.g.
                    ' working width 1920 and form width 800 give Left = 1120.
                    PI_Form.Left = WL_Screen(0).WorkingArea.Width - PI_Form.Width
                Case Else
                    ' The halves are Doubles and CInt rounds half to even, e.g. working width 1920
                    ' and form width 801 give 960 - 400.5 = 559.5, which becomes 560.
                    PI_Form.Left = CInt(WL_Screen(0).WorkingArea.Width / 2 - PI_Form.Width / 2)
            End Select

            'Ｙ座標 
            Select Case PI_PosV
                Case Com09_PosV.Top
                    PI_Form.Top = 0
                Case Com09_PosV.Bottom
                    ' Bottom alignment mirrors the right case, e.g. working height 1040 and form
                    ' height 600 give Top = 440.
                    PI_Form.Top = WL_Screen(0).WorkingArea.Height - PI_Form.Height
                Case Else
                    PI_Form.Top = CInt(WL_Screen(0).WorkingArea.Height / 2 - PI_Form.Height / 2)
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the declaring type
            ' and the method where the exception was caught.
            WL_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If WL_ErrMsg <> "" Then MessageBox.Show(WL_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    '   機能      : フォームを親フォームの中央に配置する 
    '   返り値    : 
    '   機能説明  : 
    '   備考      : 
    '--------------------------------------------------------------------------------
    Public Sub LocateForm_CenterParent(ByRef PI_Form As Form, PI_ParentForm As Form)

        Dim WL_Rect As Rectangle
        Dim WL_X As Integer             'X座標 
        Dim WL_Y As Integer             'Y座標 
        Dim WL_ErrMsg As String = "" 'エラーメッセージ 

        Try

            'モニタ情報取得 
            WL_Rect = Screen.GetWorkingArea(PI_Form)

            'X座標取得
            WL_X = CInt(PI_ParentForm.Left + (PI_ParentForm.Width - PI_Form.Width) / 2)
            ' A form that would start left of the area, or is wider than it, is pinned to the left
            ' edge; otherwise a right overflow shifts it back to the right edge. E.g. area 0 to
            ' 1920, parent Left 1700 and width 600, form width 400: X = 1700 + 100 = 1800, and
            ' 1800 + 400 > 1920, so X = 1520.
            If WL_X < WL_Rect.Left OrElse WL_Rect.Width < PI_Form.Width Then
                WL_X = WL_Rect.Left
            ElseIf WL_Rect.Right < WL_X + PI_Form.Width Then
                WL_X = WL_Rect.Left + (WL_Rect.Width - PI_Form.Width)
            End If

            'Y座標取得 
            WL_Y = CInt(PI_ParentForm.Top + (PI_ParentForm.Height - PI_Form.Height) / 2)
            ' The same clamping is applied vertically: too high or taller than the area pins the
            ' form to the top, and a bottom overflow aligns it to the bottom edge.
            If WL_Y < WL_Rect.Top OrElse WL_Rect.Height < PI_Form.Height Then
                WL_Y = WL_Rect.Top
            ElseIf WL_Rect.Bottom < WL_Y + PI_Form.Height Then
                WL_Y = WL_Rect.Top + (WL_Rect.Height - PI_Form.Height)
            End If

            'フォームの座標設定 
            With PI_Form
                ' Both coordinates are assigned only after both are computed, so an exception
                ' earlier leaves the form where it was.
                .Left = WL_X
                .Top = WL_Y
            End With

        Catch ex As Exception
            WL_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If WL_ErrMsg <> "" Then MessageBox.Show(WL_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    '   機能      : フォーカスを 次のコントロールに移す 
    '   返り値    : 
    '   機能説明  : 
    '   備考      : 
    '--------------------------------------------------------------------------------
    Public Sub SetFocusToNextControl(PI_Form As Form, PI_Ctl As Control, PI_Forward As Boolean, PI_TabStopOnly As Boolean, PI_Wrap As Boolean)

        Dim WL_CurCtl As Control = PI_Ctl       '現在のコントロール 
        Dim WL_NextCtl As Control = Nothing     '次のコントロール 
        Dim WL_RadioContainer As Control = Nothing  'RadioButtonのコンテナ 

        Try

            'RadioButton の場合はコンテナを取得 
            Select Case TypeName(PI_Ctl)
                Case "RadioButton", "Ctl_ColorRadio"
                    WL_RadioContainer = PI_Ctl.Parent
            End Select

            '次のコントロールを取得 
            WL_NextCtl = PI_Form.GetNextControl(WL_CurCtl, PI_Forward)

            'ラップするかの判定 
            If PI_Wrap = True AndAlso WL_NextCtl Is Nothing Then
                ' Passing the form itself restarts from its first control, or its last when moving
                ' backward.
                WL_NextCtl = PI_Form.GetNextControl(PI_Form, PI_Forward)
            End If

            '上記のように処理すると、コンテナに入っているコントロールは無視されるので調べる 
            Do While Not WL_NextCtl Is Nothing AndAlso _
                     WL_NextCtl.Equals(PI_Ctl) = False
                With WL_NextCtl
                    If .CanSelect = True AndAlso .CanFocus = True AndAlso _
                           (PI_TabStopOnly = False OrElse .TabStop = True) AndAlso _
                           (WL_RadioContainer Is Nothing OrElse .Parent Is Nothing OrElse Not .Parent.Equals(WL_RadioContainer)) Then
                        'コントロールが選択可能でフォーカスを取得でき、 
                        'タブストップのみの条件に一致しておりかつ、RadioButtonの場合はチェックされたボタンであれば 
                        Select Case TypeName(WL_NextCtl)
                            Case "RadioButton", "Ctl_ColorRadio"
                                ' Only the checked button of another radio group receives focus;
                                ' unchecked ones are passed over. The cast relies on
                                ' Ctl_ColorRadio being a RadioButton type.
                                If CType(WL_NextCtl, RadioButton).Checked = True Then
                                    .Select()
                                    .Focus()
                                    Exit Do ' ループを抜ける 
                                End If
                            Case Else
                                .Select()
                                .Focus()
                                Exit Do ' ループを抜ける 
                        End Select
                    End If
                End With
                WL_CurCtl = WL_NextCtl
                WL_NextCtl = PI_Form.GetNextControl(WL_CurCtl, PI_Forward)
                '次が無い場合にラップするかの判定 
                If PI_Wrap = True AndAlso WL_NextCtl Is Nothing Then
                    WL_NextCtl = PI_Form.GetNextControl(PI_Form, PI_Forward)
                End If
            Loop

        Catch ex As Exception
            ' Unlike the positioning routines, this reports the error straight from Catch, with no
            ' caption.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

End Module
