' Declares constants, form-level state and a native Sleep import for a Windows Forms screen, and
' overrides Dispose so designer components are released before the base form is disposed.
Imports System.Data.SqlClient 'Sqlserverに接続するために必要
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.IO 'ファイル出力の際に必要
Imports GrapeCity.Win.Editors

'***************************************************************
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SlipSearchForm
    '***************************************************************
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds through the Win32 kernel32
    ''' Sleep function.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private Const C_GAMEN_NAME As String = "入出庫伝票検索"
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    Private Const C_NSKDSP_PGID As String = "D41S"
    Private Const C_NSKDSP_EXENAME As String = "FkHb_D41S.exe"

    Private m_InitialCond As SlipLookup.gtypFK03NskInitialCond

    Private m_ds As System.Data.DataSet

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing True), and only
        ' if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so the form's own resources are still freed.
        MyBase.Dispose(disposing)
    End Sub

End Class
'***************************************************************
