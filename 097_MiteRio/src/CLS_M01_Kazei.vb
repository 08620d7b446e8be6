Option Strict Off
Option Explicit On

''' <summary>
''' 課税区分マスタ(M01_KAZEI_HD/BD)クラス
''' </summary>
Public Class CLS_M01_Kazei

    ''' <summary>
    ''' Every query of this class goes through this shared object, so when the caller has begun a
    ''' transaction on it, these reads run inside that transaction.
    ''' </summary>
    Public m_Com01 As Com01

    ''' <summary>課税区分ヘッダー(M01_KAZEI_HD)１件</summary>
    Public Structure gtypKazeiHd
        Public KAZEI As String          '課税コード
        Public HUKBN As Integer
        Public KAZEI_NM As String       '課税名称
        Public KAZEI_RM As String       '課税略称
        Public SIKBN As Integer
        Public SIYO_KBN As Integer      '使用区分
        Public ZEIBUN As Integer        '税分類 1:売上 2:仕入
        Public ZEIRIT_KBN As String     '税率区分

        ''' <summary>
        ''' A VB structure has no parameterless constructor to run, so its string fields start as
        ''' Nothing; calling this sets all four strings to "" and all four numbers to 0.
        ''' </summary>
        Public Sub Initialize()
            KAZEI = "" : KAZEI_NM = "" : KAZEI_RM = "" : ZEIRIT_KBN = ""
            HUKBN = 0 : SIKBN = 0 : SIYO_KBN = 0 : ZEIBUN = 0
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>
    ''' 課税区分の一覧を課税コード順に読む
    ''' </summary>
    ''' <param name="PO_List">(Output) 課税区分</param>
    ''' <param name="PI_Lock">(Input) 呼出元の指定(一覧の読み方は変わらない)</param>
    ''' <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
    ''' <param name="PI_SiyoOnly">(Input) True:使用区分が使用の行だけ</param>
    ''' <returns>0:正常 15:該当なし 負:異常</returns>
    Public Function GetMstLst(ByRef PO_List As List(Of gtypKazeiHd), ByVal PI_Lock As Boolean, ByRef PO_ErrMsg As String, ByVal PI_SiyoOnly As Boolean) As Integer
        Dim ds As New DataSet
        ' The list is emptied before the query, so on a 15 or -1 result the caller gets an empty
        ' list rather than its earlier contents.
        PO_List.Clear()
        ' With PI_SiyoOnly, only rows whose SIYO_KBN is 1 are read; either way the rows come back
        ' sorted by KAZEI.
        Dim rtn As Com01Def.Com01Err = m_Com01.ExecuteAdapter("SELECT KAZEI, HUKBN, KAZEI_NM, KAZEI_RM, SIKBN, SIYO_KBN, ZEIBUN, ZEIRIT_KBN FROM M01_KAZEI_HD" &
                                                              If(PI_SiyoOnly, " WHERE SIYO_KBN = 1", "") & " ORDER BY KAZEI", ds)
        ' No rows maps to 15 and leaves PO_ErrMsg untouched; only a real failure fills it.
        If rtn = Com01Def.Com01Err.Inv Then Return 15
        If rtn <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。" & vbCrLf & m_Com01.ErrorMessage
            Return -1
        End If
        For Each r As DataRow In ds.Tables(0).Rows
            Dim t As New gtypKazeiHd
            ' Text columns are trimmed of surrounding spaces so codes and names can be compared
            ' with unpadded strings.
            t.KAZEI = CStr(r("KAZEI")).Trim
            t.HUKBN = CInt(r("HUKBN"))
            t.KAZEI_NM = CStr(r("KAZEI_NM")).Trim
            t.KAZEI_RM = CStr(r("KAZEI_RM")).Trim
            t.SIKBN = CInt(r("SIKBN"))
            t.SIYO_KBN = CInt(r("SIYO_KBN"))
            t.ZEIBUN = CInt(r("ZEIBUN"))
            t.ZEIRIT_KBN = CStr(r("ZEIRIT_KBN")).Trim
            PO_List.Add(t)
        Next
        Return 0
    End Function

    ''' <summary>課税コードの、指定日に施行中の税率(M01_KAZEI_BD: 施行日が指定日以前の最新行)。行が無ければ 0</summary>
    Public Function GetZeirit(ByVal PI_Kazei As String, ByVal PI_Ymd As String, ByRef PO_Zeirit As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        PO_Zeirit = 0
        ' Only rows with SEKOU on or before PI_Ymd are read, newest first: given rows A and B with
        ' A < B ≤ PI_Ymd, B comes first and its ZEIRIT is taken.
        Dim rtn As Com01Def.Com01Err = m_Com01.ExecuteAdapter("SELECT ZEIRIT FROM M01_KAZEI_BD WHERE KAZEI = @KAZEI AND SEKOU <= @YMD ORDER BY SEKOU DESC",
                                                              ds, "BD", {New System.Data.SqlClient.SqlParameter("@KAZEI", PI_Kazei), New System.Data.SqlClient.SqlParameter("@YMD", PI_Ymd)})
        ' Unlike GetMstLst, finding no row is not reported as 15: the rate stays 0 and the result
        ' is 0, so a missing rate and a rate of 0 look the same to the caller.
        If rtn = Com01Def.Com01Err.Ok Then
            PO_Zeirit = CInt(ds.Tables("BD").Rows(0)("ZEIRIT"))
        ElseIf rtn <> Com01Def.Com01Err.Inv Then
            PO_ErrMsg = "課税率の取得に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
            Return -1
        End If
        Return 0
    End Function

End Class
