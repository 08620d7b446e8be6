Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

' MDL_FK30_WebReport: the WebReport (電子帳簿) link module that DL11, DL18, DL01, D06, D21, D31 and D81 call and
' that no part holds. Written here from DL11's calls (DeliveryDocumentForm.FormLoad/.SearchList/.WebUpload): the program table row
' (GetC12Program, m_PgTableInfo) and the customer's WebReport user name (GetWRNmFromFKToksk) come from the main DB;
' the rest needs the external WebReport DB and storage, whose connection settings this installation does not hold,
' so ConnectToWebReportDB refuses and the upload stops with the callers' own message.
' It is shared: the shared library may take this file over (build/SharedFiles.props).
Public Module MDL_FK30_WebReport

    ''' <summary>C12_PROGRAM の自プログラム行</summary>
    Public Structure typPgTableInfo
        ''' <summary>
        ''' Filled by GetC12Program, with both values trimmed.
        ''' </summary>
        Dim PG_ID As String
        Dim PG_NM As String
    End Structure

    ''' <summary>WebReport へアップロードする帳票１件分</summary>
    Public Structure gtypWRUploadData
        Dim TKbn As String
        Dim DataNo As String
        Dim DenNo As String
        Dim DenYmd As String
        Dim TorihikiskCd As String
        Dim TorihikiskNm1 As String
        Dim TorihikiskNm2 As String
        Dim FilePath As String
        Dim PgId As String
        Dim PgNm As String
        Dim GokeiKin As Decimal
        Dim Inpman As String

        ''' <summary>
        ''' Sets every string field to "" and the amount to 0, so a value reused for the next slip
        ''' carries nothing over. A new structure otherwise holds Nothing in its string fields.
        ''' </summary>
        Public Sub initialize()
            TKbn = ""
            DataNo = ""
            DenNo = ""
            DenYmd = ""
            TorihikiskCd = ""
            TorihikiskNm1 = ""
            TorihikiskNm2 = ""
            FilePath = ""
            PgId = ""
            PgNm = ""
            GokeiKin = 0
            Inpman = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Shared for the whole process. It holds what the last successful GetC12Program call read and
    ''' stays unchanged when that call fails.
    ''' </summary>
    Public m_PgTableInfo As typPgTableInfo

    ''' <summary>WebReport のファイル保存先(ストレージ利用者)</summary>
    Public Structure typWRAzureInfo
        Dim ST_USER As String
    End Structure

    ''' <summary>
    ''' Nothing in this module writes this value, since GetWRAzureInfo never reaches storage.
    ''' </summary>
    Public m_WRAzureInfo As typWRAzureInfo

    ''' <summary>WebReport DB 接続</summary>
    Public gcnnWReport As Com01 = Nothing

    ''' <summary>
    ''' The common message returned by each WebReport call below that needs the external DB.
    ''' </summary>
    Private Const C_WR_NOT_CONNECTED As String = "WebReportデータベースに接続されていません。"

    ''' <summary>C12_PROGRAM から PI_PgId の行を読み m_PgTableInfo に置く。0:正常 -255:異常</summary>
    Public Function GetC12Program(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Try
            PO_ErrMsg = ""
            ' Parameterised by company code and program ID. The company code comes from the
            ' process-wide gstrKaiCd.
            Dim strSql As String = "SELECT PG_ID, PG_NM FROM C12_PROGRAM WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID"
            Dim prms() As SqlParameter = {New SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlParameter("@PG_ID", PI_PgId)}
            ' On Com01Err.Ok the first row of the result is read. Inv is reported as the program
            ' not being registered, and any other result passes on the connection's own error
            ' text.
            Select Case gcnnMain.ExecuteAdapter(strSql, ds, "", prms)
                Case Com01Def.Com01Err.Ok
                    m_PgTableInfo.PG_ID = CStr(ds.Tables(0).Rows(0).Item("PG_ID")).Trim
                    m_PgTableInfo.PG_NM = CStr(ds.Tables(0).Rows(0).Item("PG_NM")).Trim
                    Return 0
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "プログラムテーブルに登録されていません。(" & PI_PgId & ")"
                    Return -255
                Case Else
                    PO_ErrMsg = "プログラムテーブルの読み込みに失敗しました。" & vbCrLf & gcnnMain.ErrorMessage
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            ' The DataSet is disposed on every path, including after a Return inside the Select.
            ds.Dispose()
        End Try
    End Function

    ''' <summary>得意先マスタの WebReport ユーザー名(M32_TOKSK.WR_USER_NAME)。0:正常 15:該当なし -255:異常</summary>
    Public Function GetWRNmFromFKToksk(ByVal PI_TokskCd As String, ByRef PO_TorihikiskCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Try
            PO_ErrMsg = ""
            ' Cleared first so a caller never sees a user name from an earlier call when this one
            ' fails.
            PO_TorihikiskCd = ""
            Dim strSql As String = "SELECT WR_USER_NAME FROM M32_TOKSK WHERE KAISYA_CD = @KAISYA_CD AND TOKSK_CD = @TOKSK_CD"
            Dim prms() As SqlParameter = {New SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlParameter("@TOKSK_CD", PI_TokskCd)}
            Select Case gcnnMain.ExecuteAdapter(strSql, ds, "", prms)
                Case Com01Def.Com01Err.Ok
                    PO_TorihikiskCd = CStr(ds.Tables(0).Rows(0).Item("WR_USER_NAME")).Trim
                    Return 0
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "得意先が登録されていません。(" & PI_TokskCd & ")"
                    ' Returning 15 keeps "customer not found" apart from -255 read errors, so a
                    ' caller can treat the two differently.
                    Return 15
                Case Else
                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。" & vbCrLf & gcnnMain.ErrorMessage
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            ds.Dispose()
        End Try
    End Function

    ''' <summary>WebReport DB に接続する。この環境は接続先を持たないので -1 を返す。</summary>
    Public Function ConnectToWebReportDB(ByRef PO_ErrMsg As String) As Integer
        ' Always clears the connection and returns -1, so each caller's WebReport path stops at
        ' this check.
        gcnnWReport = Nothing
        PO_ErrMsg = "WebReportデータベースの接続先が設定されていません。"
        Return -1
    End Function

    ''' <summary>
    ''' Sets the shared not-connected message and returns -1. Each WebReport query, check and upload
    ''' below returns through here without touching any ByRef output other than the message, so
    ''' PO_Ds in GetWRChoboInfo stays as the caller passed it.
    ''' </summary>
    Private Function WRNotConnected(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = C_WR_NOT_CONNECTED
        Return -1
    End Function

    ''' <summary>WebReport の利用者確認。15:対象外</summary>
    Public Function GetWRUser(ByVal PI_UserName As String, ByRef PO_ErrMsg As String) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    Public Function GetWRKeiyakuInfo(ByRef PO_ErrMsg As String) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    Public Function GetWRAzureInfo(ByRef PO_ErrMsg As String) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    Public Function ChoboRecordCheck(ByVal PI_TKbn As String, ByVal PI_TorihikiskCd As String, ByVal PI_PgId As String, ByVal PI_DataNo As String,
                                     ByVal PI_PgNm As String, ByVal PI_Inpman As String, ByRef PO_ErrMsg As String, ByVal PI_Mode As Integer) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    ''' <summary>帳簿に登録したファイルの情報</summary>
    Public Function GetWRChoboInfo(ByVal PI_TKbn As String, ByVal PI_TorihikiskCd As String, ByVal PI_PgId As String, ByVal PI_DataNo As String,
                                   ByVal PI_PgNm As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String,
                                   ByVal PI_Opt1 As String, ByVal PI_Opt2 As String) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    Public Function WRUploadProcess(ByVal PI_Data As gtypWRUploadData, ByVal PI_Mode As Integer, ByVal PI_TorihikiskCd As String,
                                    ByRef PO_ErrMsg As String, ByVal PI_Opt As Integer) As Integer
        Return WRNotConnected(PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 伝票の電子帳簿を更新する (D06/D21/D31 の登録・修正・削除の後)。PI_Upload True: アップロード、False: 公開済みを無効化。
    ''' PO_Ret 1:アップロードした 2:無効にした 0:何もしなかった (接続できない時はメッセージを出して 0)
    ''' </summary>
    Public Sub SubWRUpdateDencho(ByVal PI_Data As gtypWRUploadData, ByVal PI_Upload As Boolean, ByRef PO_Ret As Integer)
        Dim strMsg As String = ""
        PO_Ret = 0
        ' With OrElse, WRUploadProcess runs only after a successful connection. Because
        ' ConnectToWebReportDB always fails, the message box shows its text and PO_Ret stays 0.
        ' Mode 0 is passed for upload and 1 for invalidation.
        If ConnectToWebReportDB(strMsg) <> 0 OrElse
           WRUploadProcess(PI_Data, If(PI_Upload, 0, 1), PI_Data.TorihikiskCd, strMsg, 0) <> 0 Then
            MessageBox.Show(strMsg, "電子帳簿", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Reached only when both calls return 0: 1 after an upload, 2 after invalidation.
        PO_Ret = If(PI_Upload, 1, 2)
    End Sub

    ''' <summary>帳簿に登録したファイルを PI_Dir へダウンロードして開く (D06/D31)。0:正常</summary>
    Public Function DownloadWRChobo(ByVal PI_TKbn As String, ByVal PI_TorihikiskCd As String, ByVal PI_PgId As String,
                                    ByVal PI_Ds As DataSet, ByVal PI_Dir As String, ByRef PO_ErrMsg As String) As Integer
        ' Also returns -1, and no file is written to PI_Dir.
        Return WRNotConnected(PO_ErrMsg)
    End Function

End Module
