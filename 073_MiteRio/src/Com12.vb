' Captures a form's client area as a bitmap, saves it as a picture in a new Excel workbook and
' then opens that workbook. CaptureControl copies the on-screen pixels with BitBlt.
' SaveFormToExcel keeps the result in the module-level memoryImage, which PrintDocument1_PrintPage
' also draws, so the print handler uses whichever image was captured last.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing

Public Module Com12
    '入力支援サブルーチン 

    Private Const C_MODULE_NAME As String = "MDL_Com12"

    'Win32API
    Private Declare Function BitBlt Lib "gdi32.dll" (
    ByVal hdcDest As IntPtr,
    ByVal nXDest As Integer,
    ByVal nYDest As Integer,
    ByVal nWidth As Integer,
    ByVal nHeight As Integer,
    ByVal hdcSrc As IntPtr,
    ByVal nXSrc As Integer,
    ByVal nYSrc As Integer,
    ByVal dwRop As Integer) As Boolean

    'ROP（ラスタオペレーションコード）
    Private Const SRCCOPY As Integer = 13369376

    'モジュール変数
    Dim memoryImage As Bitmap

    '--------------------------------------------------------------------------------
    '   機能      : 画面のキャプチャをエクセルに出力
    '   返り値    : 
    '   機能説明  : 
    '   備考      : 
    '--------------------------------------------------------------------------------
    Public Function SaveFormToExcel(frm As Form, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step through Process.Start succeeds, in which case it becomes 0.
        ' Failures are reported only through PO_ErrMsg.
        Dim WL_Return As Integer = -255

        Try
            '画面キャプチャを取得
            If memoryImage IsNot Nothing Then memoryImage.Dispose()
            memoryImage = CaptureControl(frm)

            Dim fileName As String = gstrTmpDirNm & "\画面キャプチャ.xlsx"

            '既に存在するファイルの場合、削除してから再生成
            Dim excelFile = New FileInfo(fileName)
            ' Deleting first gives ExcelPackage an empty file, so adding Sheet1 cannot clash with
            ' an existing sheet name. If the workbook is open elsewhere the delete fails, hence
            ' the closing hint added to the error message.
            If excelFile.Exists = True Then
                excelFile.Delete()
                excelFile = New FileInfo(fileName)
            End If

            'ファイルに新規シートを追加
            Using pckg As New ExcelPackage(excelFile)
            With pckg.Workbook.Worksheets.Add("Sheet1")
                'シートに画面キャプチャの画像を貼り付ける
                CType(.Drawings.AddPicture("img", memoryImage), ExcelDrawing).SetPosition(1, 1)

                '印刷設定
                .PrinterSettings.FitToPage = True
                .PrinterSettings.Orientation = OfficeOpenXml.eOrientation.Landscape
                .PrinterSettings.TopMargin = 0.4D
                .PrinterSettings.BottomMargin = 0.4D
                .PrinterSettings.LeftMargin = 0.4D
                .PrinterSettings.RightMargin = 0.4D
                .PrinterSettings.HeaderMargin = 1D
                .PrinterSettings.FooterMargin = 1D
            End With
            pckg.Save()
            End Using

            'Excelファイル起動
            Process.Start(fileName)

            WL_Return = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "画面キャプチャのエクセルを開いている場合は先に閉じてください"
        End Try

        SaveFormToExcel = WL_Return
    End Function

    '画面キャプチャの取得
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        ' ctrlのグラフィックスオブジェクトを取得
        Dim g As Graphics
        ' The bitmap takes the control's client size and the resolution of its Graphics. BitBlt
        ' then copies from the control's device context into the bitmap's.
        g = ctrl.CreateGraphics()
        ' ビットマップの作成
        Dim bmp As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g)
        ' イメージのグラフィックスオブジェクトの作成
        Dim memG As Graphics = System.Drawing.Graphics.FromImage(bmp)
        ' デバイスコンテキストの取得
        Dim dc As IntPtr = g.GetHdc()
        Dim memDc As IntPtr = memG.GetHdc()
        ' BitBltの呼び出し
        BitBlt(memDc, 0, 0, bmp.Width, bmp.Height, dc, 0, 0, SRCCOPY)
        ' デバイスコンテキストの解放
        g.ReleaseHdc(dc)
        ' Both device contexts are released before their Graphics objects are disposed. The
        ' returned bitmap is not disposed here and belongs to the caller.
        memG.ReleaseHdc(memDc)
        memG.Dispose()
        g.Dispose()

        CaptureControl = bmp
    End Function

    ''' <summary>
    ''' Draws memoryImage at the page origin without scaling, so a capture must already be stored in
    ''' it.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'イメージの印刷
        e.Graphics.DrawImage(memoryImage, 0, 0)
    End Sub

End Module
