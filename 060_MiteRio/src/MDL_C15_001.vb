Imports FK01   '環境設定・各種汎用処理
Imports System.Data.SqlClient

''' <summary>
''' 運用設定 (C15) のデータアクセス。運用設定マスタ(C15_UNYO)の読込と更新、
''' 追加入金伝区(C06_DENKU)の更新、ロット商品の有無の確認を行う。
''' </summary>
Module MDL_C15_001

    '********************************************************************************
    '機能      : 会社共通の運用設定（PG_ID='' TAN_CD=''）を m_unyoData に読み込む
    '返り値    : 0 - 正常 / -255 - 異常（PO_ErrMsg にメッセージ）
    '備考      : PI_Lock=True の時は行ロックを掛ける（呼出側でトランザクション開始済みのこと）
    '********************************************************************************
    Public Function GetUnyoInfo(ByRef PO_ErrMsg As String, ByVal PI_Lock As Boolean) As Integer
        ' The result stays -255 until the dataset has been read and stored, so each Exit Try below
        ' returns -255 with PO_ErrMsg set.
        Dim intRtn As Integer = -255
        Dim ds As New DataSet
        Try
            PO_ErrMsg = ""
            ' Only company-wide rows are read, those with an empty PG_ID and TAN_CD, ordered by
            ' key. With PI_Lock, UPDLOCK holds the rows until the caller's transaction ends, so
            ' the caller must already have begun one for the lock to matter.
            Dim strSql As String = "SELECT UNYO_KEY, KEY_NM, UNYO_VAL, CAPTION, HENKO_OK, HYOJI_OK FROM C15_UNYO" &
                                   If(PI_Lock, " WITH (UPDLOCK)", "") &
                                   " WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = '' AND TAN_CD = '' ORDER BY UNYO_KEY"
            Dim prm() As SqlParameter = {New SqlParameter("@KAISYA_CD", gstrKaiCd)}
            ' An Ok result continues to the store below. An Inv result gets a fixed message, and
            ' any other result uses the connection's own message.
            Select Case gcnnMain.ExecuteAdapter(strSql, ds, "C15_UNYO", prm)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "運用設定データがありません。"
                    Exit Try
                Case Else
                    PO_ErrMsg = gcnnMain.ErrorMessage
                    Exit Try
            End Select
            ' The old dataset is disposed and replaced only after a good read, so a failed read
            ' leaves m_unyoData holding the previous values.
            If m_unyoData IsNot Nothing Then m_unyoData.Dispose()
            m_unyoData = ds
            intRtn = 0
        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the message ends with this method's
            ' signature.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        End Try
        Return intRtn
    End Function

    '********************************************************************************
    '機能      : 運用設定の変更内容をデータベースに書き込む
    '引数      : PI_KeyList/PI_ValList     - 自社の運用設定キーと値（同じ位置どうしが組）
    '            PI_KeyListAll/PI_ValListAll - 全社共通の運用設定キーと値（会計ソフト・オプション等）
    '            m_nykAddDenkuList          - 追加入金伝区（C06_DENKU）の使用区分・略名
    '返り値    : 0 - 正常 / -255 - 異常（PO_ErrMsg にメッセージ）
    '********************************************************************************
    Public Function KousinUnyoDB(ByVal PI_KeyList As List(Of String), ByVal PI_ValList As List(Of String),
                                 ByVal PI_KeyListAll As List(Of String), ByVal PI_ValListAll As List(Of String),
                                 ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        ' This flag is true only while a transaction is open, and Finally rolls back whenever it
        ' is still set.
        Dim bolTrans As Boolean = False
        Try
            PO_ErrMsg = ""
            ' If BeginTrans fails, the flag is still false, so nothing is rolled back.
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Exit Try
            End If
            bolTrans = True

            ' Keys and values are paired by position. A value list shorter than its key list
            ' throws, and the Catch plus Finally then roll back every row written so far.
            For i As Integer = 0 To PI_KeyList.Count - 1
                ' WriteUnyo fills PO_ErrMsg itself. Exit Try leaves the flag set, so Finally
                ' undoes the whole batch, company and all-company rows alike.
                If WriteUnyo(PI_KeyList(i), PI_ValList(i), False, PO_ErrMsg) < 0 Then Exit Try
            Next
            For i As Integer = 0 To PI_KeyListAll.Count - 1
                If WriteUnyo(PI_KeyListAll(i), PI_ValListAll(i), True, PO_ErrMsg) < 0 Then Exit Try
            Next

            '追加入金伝区
            For Each addDen As typAddNykDenku In m_nykAddDenkuList
                ' Each entry in m_nykAddDenkuList updates this company's row with its DENKU_CD.
                ' The number of rows touched is not examined here.
                Dim prm() As SqlParameter = {New SqlParameter("@SIYO_KBN", addDen.SiyoKbn),
                                             New SqlParameter("@DENKU_RM", addDen.DENKU_RM),
                                             New SqlParameter("@KAISYA_CD", gstrKaiCd),
                                             New SqlParameter("@DENKU_CD", addDen.DENKU_CD)}
                If gcnnMain.RunSql("UPDATE C06_DENKU SET SIYO_KBN = @SIYO_KBN, DENKU_RM = @DENKU_RM" &
                                   " WHERE KAISYA_CD = @KAISYA_CD AND DENKU_CD = @DENKU_CD", 0, prm) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = gcnnMain.ErrorMessage
                    Exit Try
                End If
            Next

            ' The flag is cleared only after a good commit, which is what keeps Finally from
            ' rolling back on success.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Exit Try
            End If
            bolTrans = False
            intRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If bolTrans Then gcnnMain.RollBack()
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' 運用設定キー1件を更新する（無ければ自社分を追加）。PI_AllKaisya=True の時は全社の同じキーを更新する。
    ''' </summary>
    Private Function WriteUnyo(ByVal PI_Key As String, ByVal PI_Val As String, ByVal PI_AllKaisya As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' intCnt is read after the UPDATE as its affected-row count, and zero leads to the INSERT
        ' below.
        Dim intCnt As Integer = 0
        Dim prm() As SqlParameter = {New SqlParameter("@UNYO_VAL", PI_Val),
                                     New SqlParameter("@INPMAN", gstrInpMan),
                                     New SqlParameter("@KAISYA_CD", gstrKaiCd),
                                     New SqlParameter("@UNYO_KEY", PI_Key)}
        ' In all-company mode the KAISYA_CD test is dropped, so the key is updated for every
        ' company. @KAISYA_CD is still passed but not used by the SQL. CNTER is incremented on
        ' each update.
        If gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = @UNYO_VAL, MNT_YMD = GETDATE(), INPMAN = @INPMAN, CNTER = CNTER + 1" &
                           " WHERE " & If(PI_AllKaisya, "", "KAISYA_CD = @KAISYA_CD AND ") & "PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = @UNYO_KEY",
                           intCnt, prm) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = gcnnMain.ErrorMessage
            Return -255
        End If
        ' The insert is always for this company only. For example, a key that no company has yet,
        ' written with PI_AllKaisya=True, updates 0 rows and then gets a single row for gstrKaiCd.
        If intCnt = 0 Then
            prm = {New SqlParameter("@KAISYA_CD", gstrKaiCd),
                   New SqlParameter("@UNYO_KEY", PI_Key),
                   New SqlParameter("@UNYO_VAL", PI_Val),
                   New SqlParameter("@INPMAN", gstrInpMan)}
            ' New rows get HENKO_OK 1, HYOJI_OK 0 and CNTER 0, and the key itself is used as
            ' KEY_NM.
            If gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, HENKO_OK, HYOJI_OK, KEY_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER)" &
                               " VALUES (@KAISYA_CD, '', '', @UNYO_KEY, @UNYO_VAL, 1, 0, @UNYO_KEY, GETDATE(), GETDATE(), @INPMAN, 0)", 0, prm) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -255
            End If
        End If
        Return 0
    End Function

    '********************************************************************************
    '機能      : 商品マスタにロット商品（LOT_FL=1）があるか調べる
    '返り値    : 0 - あり / 15 - なし / -255 - 異常（PO_ErrMsg にメッセージ）
    '********************************************************************************
    Public Function Seek_M52_LOT_HIN(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        Dim prm() As SqlParameter = {New SqlParameter("@KAISYA_CD", gstrKaiCd)}
        ' TOP 1 is enough to tell whether any lot item exists. FncErrCheck skips its LOT_YOUHI
        ' test on 15, blocks a new value of "0" on 0, and stops with this message on -255.
        Select Case gcnnMain.ExecuteAdapter("SELECT TOP 1 HIN_CD FROM M52_HIN WHERE KAISYA_CD = @KAISYA_CD AND LOT_FL = 1", ds, "M52_HIN", prm)
            Case Com01Def.Com01Err.Ok
                Return 0
            Case Com01Def.Com01Err.Inv
                Return 15
            Case Else
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -255
        End Select
    End Function

    '********************************************************************************
    '機能      : WebReport 契約者IDの確認（WebReport 側の契約情報）
    '返り値    : 0 - 契約あり / 15 - 契約なし / 負 - 異常（PO_ErrMsg にメッセージ）
    '備考      : WebReport の契約情報は MDL_FK30_WebReport から取得する
    '********************************************************************************
    Public Function GetKeiyakuRecord(ByVal PI_KeiyakuId As String, ByRef PO_ErrMsg As String) As Integer
        ' The result comes directly from GetWRKeiyakuInfo. FncErrCheck stops validation on a
        ' negative result or on 15.
        Return MDL_FK30_WebReport.GetWRKeiyakuInfo(PO_ErrMsg)
    End Function

End Module
