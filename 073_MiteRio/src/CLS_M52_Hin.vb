' Reads the product master table through the shared Com01 helper using SQL built by
' FncMakeSqlRead(False), and offers two ways to receive the rows. The first GetHin overload copies
' each row into a gtypHin through SetToStruct and appends it to a caller's list. The second
' overload leaves the rows in a caller-supplied DataSet under a named table. Both overloads return
' the same codes: -255 with a message in PO_ErrMsg on failure, 15 when ExecuteAdapter reports Inv
' (no data), and 0 on success. The constructor must run first, because it sets the Com01 instance
' that both overloads use.
Partial Public Class CLS_M52_Hin

    Private Const C_CLASS_NAME As String = "CLS_M52_Hin"
    ''' <summary>
    ''' The database helper used by both GetHin overloads. It is set only in the constructor, and
    ''' neither overload checks it for Nothing before use.
    ''' </summary>
    Public m_Com01 As Com01
    'フィールド
    Public m_Joken As gtypSearch

    Public Sub New(ByRef PI_Com01 As Com01)
        ' Failing here with an exception, rather than with a return code, means that a constructed
        ' instance always holds a Com01 for the GetHin calls that follow.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M52_Hin初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01
        ' Puts the search condition field into a defined starting state as soon as the instance
        ' exists.
        m_Joken.Initialize()
    End Sub

    ''' <summary>
    ''' 商品マスタを読み込む(全件)
    ''' </summary>
    Public Function GetHin(ByRef PO_DataList As List(Of gtypHin), ByRef PO_ErrMsg As String) As Integer
        Dim Ret As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing
        Dim SqlStr As String
        Dim Data As gtypHin
        Data = Nothing

        Const C_METHODNAME As String = "GetHin"
        ' Starts at the failure code, so every early Exit Function and every caught exception
        ' returns -255. Only the no-data path (15) and the success path (0) replace it.
        GetHin = -255
        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "商品データを設定するリストがNothingです"
                Exit Function
            End If

            ' The list is emptied before the query runs. On a failed query or on no data, the
            ' caller gets an empty list rather than entries from an earlier call.
            PO_DataList.Clear()

            SqlStr = ""
            SqlStr = FncMakeSqlRead(False)

            ' A fresh DataSet is used, with an empty table name, and only its first table is read
            ' below. This DataSet belongs to this method and is disposed here.
            Ds = New DataSet
            Ret = m_Com01.ExecuteAdapter(SqlStr, Ds, "")
            ' A negative result from ExecuteAdapter is treated as a read failure, and -255 is
            ' kept.
            If Ret < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' Inv is handled as no rows: the result is 15 and the list stays empty. The DataSet is
            ' set to Nothing so that Finally does not dispose it a second time.
            If Ret = Com01Def.Com01Err.Inv Then
                'データ無し
                GetHin = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Function
            End If

            '取得したデータをリストに設定する
            Dim Row As DataRow
            ' Only Tables(0) is read. For example, if it holds 3 rows, the list ends with 3
            ' entries in query order.
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                '商品１件のデータを構造体に設定
                Row = Ds.Tables(0).Rows(i)
                ' Data is reused for every row. SetToStruct calls Initialize on it before filling
                ' it, so each row starts from a reset structure.
                SetToStruct(Row, Data)

                'リストに追加
                PO_DataList.Add(Data)
            Next

            ' Setting Ds to Nothing after disposing keeps the Finally block from disposing the
            ' same object again.
            Ds.Dispose()
            Ds = Nothing

            '正常終了
            GetHin = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message ends with the class type
            ' name and "GetHin" after the exception text. The return value stays -255. If an
            ' exception occurs partway through the loop, the list keeps the rows added before it.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors from Dispose are swallowed so that cleanup cannot replace the result or the
            ' message already set.
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 取得レコードを構造体にセットする
    ''' </summary>
    ''' <param name="PI_DataRow">SQL実行結果格納テーブルレコード</param>
    ''' <param name="PO_Struct">セット先構造体</param>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypHin)

        ' Resets the target before any column is copied, so a reused structure carries nothing
        ' over from the previous row.
        PO_Struct.Initialize()

        With PI_DataRow

            ' Each column is read by name and converted with CStr, CInt, CDec or CDate. A missing
            ' column, or a DBNull value, makes the conversion throw, and GetHin then returns -255
            ' through its Catch. The SQL must therefore return every column named here, with no
            ' nulls.
            PO_Struct.CD = CStr(.Item("HIN_CD"))
            PO_Struct.KM = CStr(.Item("HIN_KM"))
            PO_Struct.NM1 = CStr(.Item("HIN_NM"))
            PO_Struct.NM2 = CStr(.Item("HIN_NM2"))
            PO_Struct.SUNPOU_INJI_FL = CInt(.Item("SUNPOU_INJI_FL"))
            PO_Struct.KANSEIHIN_FL = CInt(.Item("KANSEIHIN_FL"))
            PO_Struct.RM = CStr(.Item("HIN_RM"))
            ' The four dimension values are read as Decimal, so fractional values keep their exact
            ' decimal digits.
            PO_Struct.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
            PO_Struct.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
            PO_Struct.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
            PO_Struct.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
            PO_Struct.LOT_FL = CInt(.Item("LOT_FL"))
            PO_Struct.JIGYOU_CD = CStr(.Item("JIGYOU_CD"))
            PO_Struct.JIGYOU_RM = CStr(.Item("JIGYOU_RM"))
            PO_Struct.KOUSYU_CD = CStr(.Item("KOUSYU_CD"))
            PO_Struct.KOUSYU_NM = CStr(.Item("KOUSYU_NM"))
            PO_Struct.HIJYU = CDec(.Item("HIJYU"))
            PO_Struct.KEIJOU_CD = CStr(.Item("KEIJOU_CD"))
            PO_Struct.KEIJOU_NM = CStr(.Item("KEIJOU_NM"))
            PO_Struct.JUR_KEI_FL = CInt(.Item("JUR_KEI_FL"))
            PO_Struct.HYOMEN_CD = CStr(.Item("HYOMEN_CD"))
            PO_Struct.HYOMEN_NM = CStr(.Item("HYOMEN_NM"))
            PO_Struct.METUKE = CDec(.Item("METUKE"))
            PO_Struct.HIN_BNR_CD1 = CStr(.Item("HIN_BNR_CD1"))
            PO_Struct.HIN_BNR_NM1 = CStr(.Item("HIN_BNR_NM1"))
            PO_Struct.HIN_BNR_CD2 = CStr(.Item("HIN_BNR_CD2"))
            PO_Struct.HIN_BNR_NM2 = CStr(.Item("HIN_BNR_NM2"))
            PO_Struct.HIN_BNR_CD3 = CStr(.Item("HIN_BNR_CD3"))
            PO_Struct.HIN_BNR_NM3 = CStr(.Item("HIN_BNR_NM3"))
            PO_Struct.HIN_BNR_CD4 = CStr(.Item("HIN_BNR_CD4"))
            PO_Struct.HIN_BNR_NM4 = CStr(.Item("HIN_BNR_NM4"))
            PO_Struct.HIN_BNR_CD5 = CStr(.Item("HIN_BNR_CD5"))
            PO_Struct.HIN_BNR_NM5 = CStr(.Item("HIN_BNR_NM5"))
            PO_Struct.HIN_BNR_CD6 = CStr(.Item("HIN_BNR_CD6"))
            PO_Struct.HIN_BNR_NM6 = CStr(.Item("HIN_BNR_NM6"))
            PO_Struct.SYOKEIHI_FL = CInt(.Item("SYOKEIHI_FL"))
            PO_Struct.BUGYO_KARI_KMK = CStr(.Item("BUGYO_KARI_KMK"))
            PO_Struct.BUGYO_KARI_HJO_FL = CInt(.Item("BUGYO_KARI_HJO_FL"))
            PO_Struct.BUGYO_KARI_HJO = CStr(.Item("BUGYO_KARI_HJO"))
            PO_Struct.DAIJIN_KARI_KMK = CStr(.Item("DAIJIN_KARI_KMK"))
            PO_Struct.DAIJIN_KARI_HJO_FL = CInt(.Item("DAIJIN_KARI_HJO_FL"))
            PO_Struct.DAIJIN_KARI_HJO = CStr(.Item("DAIJIN_KARI_HJO"))
            PO_Struct.YAYOI_KARI_KMK = CStr(.Item("YAYOI_KARI_KMK"))
            PO_Struct.YAYOI_KARI_HJO_FL = CInt(.Item("YAYOI_KARI_HJO_FL"))
            PO_Struct.YAYOI_KARI_HJO = CStr(.Item("YAYOI_KARI_HJO"))
            PO_Struct.ZAIKO_YOUHI = CInt(.Item("ZAIKO_YOUHI"))
            PO_Struct.KAKERITU_YOUHI = CInt(.Item("KAKERITU_YOUHI"))
            PO_Struct.HIN_SYU_CD_HTU = CStr(.Item("HIN_SYU_CD_HTU"))
            PO_Struct.HIN_SYU_RM_HTU = CStr(.Item("HIN_SYU_RM_HTU"))
            PO_Struct.HIN_SYU_CD_SIR = CStr(.Item("HIN_SYU_CD_SIR"))
            PO_Struct.HIN_SYU_RM_SIR = CStr(.Item("HIN_SYU_RM_SIR"))
            PO_Struct.HIN_SYU_CD_JYU = CStr(.Item("HIN_SYU_CD_JYU"))
            PO_Struct.HIN_SYU_RM_JYU = CStr(.Item("HIN_SYU_RM_JYU"))
            PO_Struct.HIN_SYU_CD_URI = CStr(.Item("HIN_SYU_CD_URI"))
            PO_Struct.HIN_SYU_RM_URI = CStr(.Item("HIN_SYU_RM_URI"))
            PO_Struct.HIN_SYU_CD_NSK = CStr(.Item("HIN_SYU_CD_NSK"))
            PO_Struct.HIN_SYU_RM_NSK = CStr(.Item("HIN_SYU_RM_NSK"))
            PO_Struct.HIN_SYU_CD_PRD = CStr(.Item("HIN_SYU_CD_PRD"))
            PO_Struct.HIN_SYU_RM_PRD = CStr(.Item("HIN_SYU_RM_PRD"))
            PO_Struct.SUR_KANRI_KBN = CInt(.Item("SUR_KANRI_KBN"))
            PO_Struct.TANKA_KBN = CStr(.Item("TANKA_KBN"))
            PO_Struct.G_TANKA_KBN = CStr(.Item("G_TANKA_KBN"))

            PO_Struct.HIN_KBN1 = CStr(.Item("HIN_KBN1"))
            PO_Struct.HIN_KBN2 = CStr(.Item("HIN_KBN2"))
            PO_Struct.HIN_KBN3 = CStr(.Item("HIN_KBN3"))
            PO_Struct.HIN_KBN4 = CStr(.Item("HIN_KBN4"))
            PO_Struct.HIN_KBN5 = CStr(.Item("HIN_KBN5"))

            PO_Struct.KAZEI_URICD = CStr(.Item("KAZEI_URICD"))
            PO_Struct.KAZEI_URIRM = CStr(.Item("KAZEI_URIRM"))
            PO_Struct.KAZEI_SIRCD = CStr(.Item("KAZEI_SIRCD"))
            PO_Struct.KAZEI_SIRRM = CStr(.Item("KAZEI_SIRRM"))

            PO_Struct.TANA_HOU = CInt(.Item("TANA_HOU"))
            PO_Struct.GENKA_HOU = CInt(.Item("GENKA_HOU"))
            PO_Struct.YOTEI_SUR_YOUHI = CInt(.Item("YOTEI_SUR_YOUHI"))
            PO_Struct.YOTEI_SUR = CDec(.Item("YOTEI_SUR"))
            ' This is the only string column that is trimmed, so leading and trailing spaces are
            ' removed from this value alone.
            PO_Struct.CHG_TNK_YMD = CStr(.Item("CHG_TNK_YMD")).Trim
            PO_Struct.SUR_HGEN_TNK_NUKI = CDec(.Item("SUR_HGEN_TNK_NUKI"))
            PO_Struct.JUR_HGEN_TNK_NUKI = CDec(.Item("JUR_HGEN_TNK_NUKI"))
            PO_Struct.SUR_HSIR_TNK_NUKI = CDec(.Item("SUR_HSIR_TNK_NUKI"))
            PO_Struct.JUR_HSIR_TNK_NUKI = CDec(.Item("JUR_HSIR_TNK_NUKI"))
            PO_Struct.SUR_HURI_TNK_NUKI = CDec(.Item("SUR_HURI_TNK_NUKI"))
            PO_Struct.JUR_HURI_TNK_NUKI = CDec(.Item("JUR_HURI_TNK_NUKI"))

            PO_Struct.SUR_URI_TNK1_NUKI = CDec(.Item("SUR_URI_TNK1_NUKI"))
            PO_Struct.SUR_URI_TNK2_NUKI = CDec(.Item("SUR_URI_TNK2_NUKI"))
            PO_Struct.SUR_URI_TNK3_NUKI = CDec(.Item("SUR_URI_TNK3_NUKI"))
            PO_Struct.SUR_URI_TNK4_NUKI = CDec(.Item("SUR_URI_TNK4_NUKI"))
            PO_Struct.JUR_URI_TNK1_NUKI = CDec(.Item("JUR_URI_TNK1_NUKI"))
            PO_Struct.JUR_URI_TNK2_NUKI = CDec(.Item("JUR_URI_TNK2_NUKI"))
            PO_Struct.JUR_URI_TNK3_NUKI = CDec(.Item("JUR_URI_TNK3_NUKI"))
            PO_Struct.JUR_URI_TNK4_NUKI = CDec(.Item("JUR_URI_TNK4_NUKI"))

            PO_Struct.SUR_HURI_TNK_NUKI_BF = CDec(.Item("SUR_HURI_TNK_NUKI_BF"))
            PO_Struct.JUR_HURI_TNK_NUKI_BF = CDec(.Item("JUR_HURI_TNK_NUKI_BF"))
            PO_Struct.SUR_URI_TNK1_NUKI_BF = CDec(.Item("SUR_URI_TNK1_NUKI_BF"))
            PO_Struct.SUR_URI_TNK2_NUKI_BF = CDec(.Item("SUR_URI_TNK2_NUKI_BF"))
            PO_Struct.SUR_URI_TNK3_NUKI_BF = CDec(.Item("SUR_URI_TNK3_NUKI_BF"))
            PO_Struct.SUR_URI_TNK4_NUKI_BF = CDec(.Item("SUR_URI_TNK4_NUKI_BF"))
            PO_Struct.JUR_URI_TNK1_NUKI_BF = CDec(.Item("JUR_URI_TNK1_NUKI_BF"))
            PO_Struct.JUR_URI_TNK2_NUKI_BF = CDec(.Item("JUR_URI_TNK2_NUKI_BF"))
            PO_Struct.JUR_URI_TNK3_NUKI_BF = CDec(.Item("JUR_URI_TNK3_NUKI_BF"))
            PO_Struct.JUR_URI_TNK4_NUKI_BF = CDec(.Item("JUR_URI_TNK4_NUKI_BF"))

            PO_Struct.SUR_ZAI_TNK = CDec(.Item("SUR_ZAI_TNK"))
            PO_Struct.JUR_ZAI_TNK = CDec(.Item("JUR_ZAI_TNK"))
            PO_Struct.SUR_ENDS_TNK_NUKI = CDec(.Item("SUR_ENDS_TNK_NUKI"))
            ' These day values are copied as strings without trimming or date parsing, unlike the
            ' registration and maintenance timestamps below.
            PO_Struct.SUR_ENDS_DAY = CStr(.Item("SUR_ENDS_DAY"))
            PO_Struct.JUR_ENDS_TNK_NUKI = CDec(.Item("JUR_ENDS_TNK_NUKI"))
            PO_Struct.JUR_ENDS_DAY = CStr(.Item("JUR_ENDS_DAY"))
            PO_Struct.SUR_ENDU_TNK_NUKI = CDec(.Item("SUR_ENDU_TNK_NUKI"))
            PO_Struct.SUR_ENDU_DAY = CStr(.Item("SUR_ENDU_DAY"))
            PO_Struct.JUR_ENDU_TNK_NUKI = CDec(.Item("JUR_ENDU_TNK_NUKI"))
            PO_Struct.JUR_ENDU_DAY = CStr(.Item("JUR_ENDU_DAY"))
            PO_Struct.SUR_TANI_NM = CStr(.Item("SUR_TANI_NM"))
            PO_Struct.TOKSK_CD = CStr(.Item("TOKSK_CD"))
            PO_Struct.TOKSK_RM = CStr(.Item("TOKSK_RM"))
            PO_Struct.SIRSK_CD = CStr(.Item("SIRSK_CD"))
            PO_Struct.SIRSK_RM = CStr(.Item("SIRSK_RM"))
            PO_Struct.LEAD_TIME = CInt(.Item("LEAD_TIME"))
            PO_Struct.TANI_JUR = CDec(.Item("TANI_JUR"))
            PO_Struct.KNG_HSU_FL = CInt(.Item("KNG_HSU_FL"))
            PO_Struct.JUR_HSU_FL = CInt(.Item("JUR_HSU_FL"))
            PO_Struct.BIKOU = CStr(.Item("BIKOU"))
            PO_Struct.BIKOU2 = CStr(.Item("BIKOU2"))
            PO_Struct.BIKOU3 = CStr(.Item("BIKOU3"))
            PO_Struct.SUNPOU_1_TANI = CStr(.Item("SUNPOU_1_TANI"))
            PO_Struct.SUNPOU_2_TANI = CStr(.Item("SUNPOU_2_TANI"))
            PO_Struct.SUNPOU_3_TANI = CStr(.Item("SUNPOU_3_TANI"))
            PO_Struct.SUNPOU_4_TANI = CStr(.Item("SUNPOU_4_TANI"))
            PO_Struct.SIYO_KBN = CInt(.Item("SIYO_KBN"))
            PO_Struct.HINDO = CStr(.Item("HINDO"))
            PO_Struct.DEN_CNT = CInt(.Item("DEN_CNT"))
            PO_Struct.KANSEIHIN_CNT = CInt(.Item("KANSEIHIN_CNT"))
            ' Formatting with the invariant culture keeps "/" and ":" as the separators on any
            ' machine culture. HH gives 24-hour time, so 3 PM is written as "15".
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            ' The counter value is copied like the other columns. Nothing in this class reads or
            ' compares it.
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub

    ''' <summary>
    ''' 商品マスタを読み込む
    ''' </summary>
    Public Function GetHin(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Fills a DataSet that the caller owns, under the table name PI_TableNm, without
        ' converting rows. Null values therefore stay as DBNull and do not raise the conversion
        ' errors that SetToStruct would.
        Dim Ret As Com01Def.Com01Err
        Dim SqlStr As String

        Const C_METHODNAME As String = "GetHin"
        GetHin = -255
        Try
            PO_ErrMsg = ""

            ' Without a DataSet there is nowhere to put the rows, so the method returns -255 with
            ' this message before touching the database.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "商品データを設定するDataSetがNothingです"
                Exit Function
            End If

            SqlStr = ""
            SqlStr = FncMakeSqlRead(False)

            ' Uses the same SQL as the list overload. The only difference is the target DataSet
            ' and the table name passed to ExecuteAdapter.
            Ret = m_Com01.ExecuteAdapter(SqlStr, PO_Ds, PI_TableNm)
            If Ret < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' No rows gives 15, the same as the list overload. The DataSet is not disposed here
            ' because it belongs to the caller.
            If Ret = Com01Def.Com01Err.Inv Then
                'データ無し
                GetHin = 15
                Exit Function
            End If

            '正常終了
            GetHin = 0

        Catch ex As Exception
            ' Builds the same error text as the list overload. This overload has no Finally,
            ' because it creates no objects of its own to release.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

End Class
