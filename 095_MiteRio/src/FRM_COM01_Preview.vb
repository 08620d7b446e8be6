' Shows a VBReport Document in a maximized viewer form and sends it to the printer or to an Excel
' file. The constructor fixes the viewer settings and the save file name and remembers a printer
' name. SetDocument then hands a document to the viewer and applies that printer, so it comes
' before PrintDirect or ExcelOutDirect, which act on whatever the viewer currently holds. Every
' public method and the closing handler catch their own exceptions and show them in a warning box
' instead of rethrowing.
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports System.Drawing.Printing

Public Class FRM_COM01_Preview
    Private Const C_MODULE_NAME As String = "印刷・プレビュー"

    Private m_document As Document                      'プレビューするドキュメント
    ''' <summary>
    ''' Holds the printer chosen in the constructor: the caller's name, or the system default when
    ''' the caller passes a blank one. SetDocument applies it to the viewer.
    ''' </summary>
    Private m_PrinterNm As String = ""           '印刷するプリンター

    Public Sub New(ByVal PI_DialogTitle As String, ByVal PI_SaveFileNm As String, ByVal PI_PrinterNm As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = PI_DialogTitle                                'タイトル設定
        Me.WindowState = FormWindowState.Maximized              '画面スケールをウィンドウにあわせる

        With ViewerControl1
            '基本的な設定
            .OverFit = True                                     '画面スケールをウィンドウにあわせる
            .ViewZoom = 100                                     '拡大率
            .SaveMessage = ""                                   '保存確認メッセージをコントロールで表示するかを指定(空白のままならコントロールからメッセージを表示し、問い合わせる)
            .SaveFileName = PI_SaveFileNm                       '保存ファイル名
            .ShowUseExcelPrint = False                          'エクセルプリントボタンを使用するか

            '使用するプリンタ名を取得
            If PI_PrinterNm.Trim = "" Then
                Dim objPrtDoc As New Printing.PrintDocument
                m_PrinterNm = objPrtDoc.PrinterSettings.PrinterName
            Else
                m_PrinterNm = PI_PrinterNm
            End If
            Dim strIniPrinter As String = ""
            ' The printer read from the ini file's Printer section is set on the viewer now,
            ' falling back to the XPS writer when the key yields an empty string. SetDocument
            ' later replaces this choice with m_PrinterNm whenever that is not blank.
            Call Com05.Com05_IniGet(FK01.gstrMyIniFullPath, "Printer", "IniPrinter", strIniPrinter)
            If strIniPrinter = "" Then
                .SetPrinter(False, "Microsoft XPS Document Writer")
            Else
                .SetPrinter(False, strIniPrinter)
            End If
        End With

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : SetDocument
    ' DateTime  : 2012/02/07 16:40
    ' Purpose   : PreView表示する帳票データの設定
    '---------------------------------------------------------------------------------------
    Public Sub SetDocument(ByVal PI_Doc As Document)
        Dim strErrMsg As String = ""
        Try

            m_document = PI_Doc
            ' The PDF title is cleared on every document passed in, whatever the caller set on it.
            m_document.PdfTitle = ""                                'PDFタイトルを空に
            ' The viewer is cleared before the printer and the new document are set; this is the
            ' same Clear that runs after output and on closing.
            ViewerControl1.Clear()
            If m_PrinterNm.Trim <> "" Then
                ViewerControl1.SetPrinter(False, m_PrinterNm)           '使用するプリンタ
            End If
            ViewerControl1.Document = m_document                    'ビュワーに設定

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message ends with this
            ' class name and method name, showing where the failure happened.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The Finally block shows the box only when the Catch filled the message; on success
            ' the message stays empty and nothing appears.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : PrintDirect
    ' DateTime  : 2012/02/07 16:40
    ' Purpose   : プリンターへ直接出力
    '---------------------------------------------------------------------------------------
    Public Sub PrintDirect()
        Dim strErrMsg As String = ""
        Try
            ' Prints the document last given to SetDocument on the printer applied there, then
            ' clears the viewer; if PrintOut throws, Clear is skipped.
            ViewerControl1.PrintOut()
            ViewerControl1.Clear()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ExcelOutDirect
    ' DateTime  : 2012/02/07 16:40
    ' Purpose   : Excelへ直接出力
    '---------------------------------------------------------------------------------------
    Public Sub ExcelOutDirect()
        Dim strErrMsg As String = ""
        Try
            ' Writes to the SaveFileName given to the constructor, in the Excel 2007 format, then
            ' clears the viewer.
            ViewerControl1.SaveAs(Me.ViewerControl1.SaveFileName, ExcelVersion.[Excel2007])
            ViewerControl1.Clear()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Private Sub FRM_COM01_Preview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strErrMsg As String = ""
        Try
            ' An error while clearing is only shown; e.Cancel is left untouched, so the form still
            ' closes.
            ViewerControl1.Clear()
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
End Class
