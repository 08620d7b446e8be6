' Designer-side partial of a form that inherits FRM_COM01_001. It declares the labels, panels and
' Ctl_ColorRadio buttons placed on the form, plus string constants for style names and title
' texts. It also holds private fields for the current cell position and editor, the mode, a code
' string and a CLS_M57_HinBnrTanka.gtypTanka value.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Framework.Common.Property
Imports MiteRio_C
Imports MiteRio.Ctl_ComConst

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_M58_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is Nothing when the designer added no components, so it is
        ' disposed only on an explicit dispose and only when it exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on every call, including finalizer-driven ones where disposing is
        ' False.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel13 As Panel
    Friend WithEvents radJurWariFl_S2_WARI As Ctl_ColorRadio
    Friend WithEvents radJurWariFl_S2_TNK As Ctl_ColorRadio
    Friend WithEvents Panel14 As Panel
    Friend WithEvents radSurWariFl_S2_WARI As Ctl_ColorRadio
    Friend WithEvents radSurWariFl_S2_TNK As Ctl_ColorRadio
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Panel12 As Panel
    Friend WithEvents radJurWariFl_S1_WARI As Ctl_ColorRadio
    Friend WithEvents radJurWariFl_S1_TNK As Ctl_ColorRadio
    Friend WithEvents Panel11 As Panel
    Friend WithEvents radSurWariFl_S1_WARI As Ctl_ColorRadio
    Friend WithEvents radSurWariFl_S1_TNK As Ctl_ColorRadio
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblJurBaseTNK As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblSurBaseTNK As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label

    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    ''' <summary>
    ''' The titles form two pairs, Sur and Jur, each with a TNK and a WARI text, matching the
    ''' suffixes of the radio button names.
    ''' </summary>
    Private Const C_SPD_SUR_TITLE_TNK As String = "員数割増単価"
    Private Const C_SPD_JUR_TITLE_TNK As String = "重量割増単価"
    Private Const C_SPD_SUR_TITLE_WARI As String = "員数割増掛率"
    Private Const C_SPD_JUR_TITLE_WARI As String = "重量割増掛率"

    '仕掛情報
    Private m_curRow As Integer
    ''' <summary>
    ''' Both fields start at 0 until assigned, so code reading them before the first assignment sees
    ''' row 0 and column 0.
    ''' </summary>
    Private m_curCol As Integer
    Private m_curEditor As Control

    Private m_mode As MyMode
    Private m_Kousyu_cd As String

    ''' <summary>
    ''' gtypTanka is declared inside CLS_M57_HinBnrTanka, which this form references directly.
    ''' </summary>
    Private m_HinBnrInfo As CLS_M57_HinBnrTanka.gtypTanka
End Class
