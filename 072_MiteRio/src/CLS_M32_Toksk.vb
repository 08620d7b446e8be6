' Reads the customer master through the shared Com01 object and returns the rows either as a list
' of gtypToksk structures or as a table inside a DataSet the caller supplies. Both GetToksk
' overloads build their SQL with FncMakeSqlRead, run it through m_Com01.ExecuteAdapter and report
' the same codes: 0 when rows were read, 15 when none were found and -255 on any failure, with the
' reason in PO_ErrMsg. The list overload turns each DataRow into a structure through SetToStruct
' and asks for the joined name columns as well. The constructor must receive a non-Nothing Com01
' before any read, and it also initializes the m_Joken search conditions. The selected record, the
' parent record and the balance list sit in private fields exposed through read-only properties.
Partial Public Class CLS_M32_Toksk
    Private Const C_CLASS_NAME As String = "CLS_M32_Toksk"

    ' 共通クラスのポインタ
    Public m_Com01 As Com01

    ' データアクセス時の検索条件
    Public m_Joken As gtypSearch

    ' 得意先マスタのデータ保持用のメンバー変数
#Region "得意先マスタのデータ保持用のメンバー変数"
    ' 得意先マスタの中で、選択(特定)された得意先のデータを保持する
    Private m_myData As gtypToksk

    '本社名称をセットするメンバー変数
    Private m_myOya As gtypToksk

    '対象データのロックをするためのメンバー変数
    Private m_lockData As gtypToksk

    Private m_zanList As List(Of gtypSeqskZan)

#End Region

    '得意先マスタのデータ保持用のプロパティ
#Region "得意先マスタのデータ保持用のプロパティ"
    ''' <summary>
    ''' Callers can read the held record through these properties but cannot assign a new one
    ''' through them.
    ''' </summary>
    Public ReadOnly Property myData() As gtypToksk
        Get
            Return m_myData
        End Get
    End Property

    Public ReadOnly Property OyaData() As gtypToksk
        Get
            Return m_myOya
        End Get
    End Property

    Public ReadOnly Property ZanList() As List(Of gtypSeqskZan)
        Get
            Return m_zanList
        End Get
    End Property

#End Region

    Public m_zanTrkSiji As gtypSihskZanTrk

    ''' <summary>
    ''' CLS_M32_Toksk のコンストラクタ（共通クラスを受け取ります)
    ''' </summary>
    ''' <param name="PI_Com01">共通クラスのポインタ</param>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Every read calls m_Com01.ExecuteAdapter, so a missing Com01 is rejected here rather than
        ' failing later with a null reference inside GetToksk.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M32_Toksk初期化エラー  PI_Com01がNothingです")
        End If
        ' The caller's Com01 instance is stored and then shared with this class, so database work
        ' done here goes through the caller's connection object.
        m_Com01 = PI_Com01

        ' 検索条件構造体初期化
        m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' 得意先マスタを読み込む <br/>
    ''' DBから読み出したデータを１行ずつ gtypToksk 構造体に格納し、リストに登録します<br/>
    ''' </summary>
    '''<param name="PO_DataList">DBから読み出した行データを格納するリスト(List(Of gtypToksk))を設定する</param>
    ''' <param name="PO_ErrMsg"> エラーメッセージ
    ''' </param>
    Public Function GetToksk(ByRef PO_DataList As List(Of gtypToksk), ByRef PO_ErrMsg As String) As Integer

        Dim WW_Ret As COM01Def.Com01Err
        Dim WW_SqlQuery As String

        Dim WW_DS As DataSet = Nothing
        ' One structure is reused for every row, but SetToStruct calls Initialize before filling
        ' it, so no field from the previous row carries into the next one.
        Dim WW_Toksk As gtypToksk = Nothing
        ' Starts at -255 so that every Exit Try taken before success, and every caught exception,
        ' returns the failure code without assigning it again.
        Dim WW_Result As Integer = -255

        Try

            PO_ErrMsg = ""
            ' A Nothing list cannot be filled, so the method returns -255 and this message without
            ' touching the database.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "得意先データを設定するリストがNothingです"
                Exit Try
            End If

            ' The list is emptied first so that old entries never mix with this read. If an
            ' exception is thrown partway through the loop, the list keeps only the rows added
            ' before the exception, and the method still returns -255.
            PO_DataList.Clear()

            ' 読み込み用 SQL 文字列生成
            WW_SqlQuery = ""
            WW_SqlQuery = FncMakeSqlRead()

            ' SQL文を実行し、WW_DSに値を返す
            WW_DS = New DataSet

            ' The empty table name leaves the table naming to ExecuteAdapter, and the loop below
            ' reads Tables(0). A negative return means an error. The zero-row code is tested only
            ' after the negative codes have exited.
            WW_Ret = m_Com01.ExecuteAdapter(WW_SqlQuery, WW_DS, "")
            If WW_Ret < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' レコード0件時処理
            If WW_Ret = Com01Def.Com01Err.Inv Then

                ' 15 tells the caller that nothing matched, as opposed to an error. The list stays
                ' empty and PO_ErrMsg stays "", so callers must test the return code and not the
                ' message.
                WW_Result = 15
                WW_DS.Dispose()
                WW_DS = Nothing
                Exit Try

            End If

            ' 読み込んだデータを１行ずつメンバー変数に転送する
            For WW_i = 0 To WW_DS.Tables(0).Rows.Count() - 1

                ' データセットに読み込まれたi行目のデータを取得
                Dim WW_Row As DataRow = WW_DS.Tables(0).Rows(WW_i)

                ' データセットに読み込まれたi行目のデータを構造体のメンバーに当てはめる
                ' PI_NeedJoinDataがFalseの場合、DB読込時に追加で取得したjoinデータは取得しない
                SetToStruct(WW_Row, WW_Toksk, True)

                ' 構造体に格納したデータをリストに登録
                PO_DataList.Add(WW_Toksk)

            Next

            ' The DataSet is disposed here and set to Nothing so that the Finally block, which
            ' disposes only a non-Nothing reference, does not dispose it a second time.
            WW_DS.Dispose()
            WW_DS = Nothing

            WW_Result = 0

            '=======================================================================
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is the current method, so the message adds the
            ' declaring class name and "GetToksk" after the exception text, separated by blank
            ' lines.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Any failure while disposing is swallowed so that the Finally block cannot replace
            ' the result code or the message already set.
            Try
                If Not WW_DS Is Nothing Then
                    WW_DS.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        ' The result is 0 after the loop completes, 15 when no rows were found, and -255 for a
        ' Nothing list, a negative ExecuteAdapter code or an exception.
        Return WW_Result
    End Function

    ''' <summary>
    ''' DataRowのデータを gtypToksk 構造体に設定します<br/>
    ''' </summary>
    ''' <param name="PI_DataRow">得意先マスタの読込時に読み込まれたDataRowを設定します</param>
    ''' <param name="PO_Struct">格納する gtypToksk 構造体を設定します</param>
    ''' <param name="PI_NeedJoinData">結合先のデータも設定する場合はTrue</param>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypToksk, ByVal PI_NeedJoinData As Boolean)

        ' gtypToksk構造体を初期化する
        PO_Struct.Initialize()

        ' Each column is read by name and assigned to the field of the same meaning. A missing
        ' column or a value that cannot be converted throws, and the exception goes to the Catch
        ' in GetToksk. Date columns are passed through CDate and formatted with the invariant
        ' culture, so the text does not change with the machine's settings: a KEISYO time of 5 Mar
        ' 2021 14:07:09 becomes "2021/03/05 14:07", and TRK_YMD and MNT_YMD keep seconds, giving
        ' "2021/03/05 14:07:09".
        With PI_DataRow

            ' 得意先コード
            PO_Struct.CD = .Item("TOKSK_CD")

            ' 得意先名称１
            PO_Struct.NM1 = .Item("TOKSK_NM1")

            ' 得意先名称２
            PO_Struct.NM2 = .Item("TOKSK_NM2")

            ' 敬称
            PO_Struct.KEISYO_NM = .Item("KEISYO_NM")

            ' 得意先略称
            PO_Struct.RM = .Item("TOKSK_RM")

            ' 郵便番号
            PO_Struct.POST_NO = .Item("POST_NO")

            ' 住所１
            PO_Struct.ADR1 = .Item("ADR1")

            ' 住所２
            PO_Struct.ADR2 = .Item("ADR2")

            ' 電話番号
            PO_Struct.TELNO = .Item("TELNO")

            ' ＦＡＸ
            PO_Struct.FAXNO = .Item("FAXNO")

            ' ＭＡＩＬ
            PO_Struct.MAIL = .Item("MAIL")

            ' ＵＲＬ
            PO_Struct.URL = .Item("URL")

            ' 得意先検索キーワード
            PO_Struct.KM = .Item("TOKSK_KM")

            ' 御担当者
            PO_Struct.GOTANTOU = .Item("GOTANTOU")

            ' 営業担当コード
            PO_Struct.EIG_TNT_CD = .Item("EIG_TNT_CD")

            ' Columns produced by joins are read only when PI_NeedJoinData is True. When it is
            ' False, the row need not contain them and the fields keep the values set by
            ' Initialize. GetToksk always passes True.
            If PI_NeedJoinData = True Then   ' 20191029 BTS-28
                ' 営業担当略称
                PO_Struct.EIG_TNT_RM = .Item("EIG_TNT_RM")
            End If   ' 20191029 BTS-28

            ' 事業コード
            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")

            ' This joined name is read under the same flag as the other joined columns, so a query
            ' without the join must be paired with False.
            If PI_NeedJoinData = True Then    ' 20191029 BTS-28
                ' 事業略称
                PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            End If    ' 20191029 BTS-28

            ' 親子フラグ
            PO_Struct.OYA_FL = .Item("OYA_FL")

            ' 請求先コード
            PO_Struct.SEQSK_CD = .Item("SEQSK_CD")

            ' The billing-destination short name is a joined column, while SEQSK_CD just above is
            ' always read.
            If PI_NeedJoinData = True Then    ' 20191029 BTS-28
                ' 請求先略称
                PO_Struct.SEQSK_RM = .Item("SEQSK_RM")
            End If    ' 20191029 BTS-28

            ' 入金グループ区分
            PO_Struct.NYUKIN_GRP_KBN = .Item("NYUKIN_GRP_KBN")

            ' 締権利確定方法
            PO_Struct.SIME_TYPE = .Item("SIME_TYPE")

            ' 回収条件
            PO_Struct.KAISYU_CD_TUDO = .Item("KAISYU_CD_TUDO")

            ' 締日１
            PO_Struct.SIME_YMD1 = .Item("SIME_YMD1")

            ' 回収条件コード１
            PO_Struct.KAISYU_CD1 = .Item("KAISYU_CD1")

            ' 中継手形期間
            PO_Struct.CHUKET_MD = .Item("CHUKET_MD")

            ' 中継手形サイト
            PO_Struct.CHUKET_KAISYU_CD = .Item("CHUKET_KAISYU_CD")

            ' 本決手形期間
            PO_Struct.HONKET_MD = .Item("HONKET_MD")

            ' 本決手形サイト
            PO_Struct.HONKET_KAISYU_CD = .Item("HONKET_KAISYU_CD")

            ' All four collection-condition names are read together, so a query that supplies any
            ' of them under True must supply all four.
            If PI_NeedJoinData = True Then     ' 20191029 BTS-28
                ' 回収条件_名称【都度】
                PO_Struct.KAISYU_NM_TUDO = .Item("KAISYU_NM_TUDO")
                ' 回収条件_名称
                PO_Struct.KAISYU_NM1 = .Item("KAISYU_NM1")
                ' 中継手形サイト名
                PO_Struct.CHUKET_KAISYU_NM = .Item("CHUKET_KAISYU_NM")
                ' 本決手形サイト名
                PO_Struct.HONKET_KAISYU_NM = .Item("HONKET_KAISYU_NM")
            End If    ' 20191029 BTS-28

            ' 精算書発行フラグ
            PO_Struct.SEK_PRN_FL = .Item("SEK_PRN_FL")

            ' 入金消込処理フラグ
            PO_Struct.KNG_HSU_FL = .Item("KNG_HSU_FL")

            ' 消費税処理フラグ
            PO_Struct.TAX_PROC_FL = .Item("TAX_PROC_FL")

            ' 消費税計算フラグ
            PO_Struct.TAX_HSU_FL = .Item("TAX_HSU_FL")


            ' 源掛区分
            PO_Struct.GENKAKE_FL = .Item("GENKAKE_FL")

            ' 得意先種別
            PO_Struct.TOKSK_SYUBETU = .Item("TOKSK_SYUBETU")

            ' 手数料区分
            PO_Struct.TESUURYO_FL = .Item("TESUURYO_FL")

            ' 手形サイト
            PO_Struct.TEGATA_SITE = .Item("TEGATA_SITE")

            ' 口座コード
            PO_Struct.KOZA_CD = .Item("KOZA_CD")

            ' Both the account name and the account type come from the join, whereas KOZA_CD is
            ' read unconditionally.
            If PI_NeedJoinData = True Then    ' 20191029 BTS-28
                ' 口座名
                PO_Struct.KOZA_NM = .Item("KOZA_NM")

                ' 口座種別
                PO_Struct.KOZA_SYU = .Item("KOZA_SYU")
            End If    ' 20191029 BTS-28

            ' 相殺仕入先コード ' 20211105
            PO_Struct.SOUSAI_SIRSK_CD = .Item("SOUSAI_SIRSK_CD")
            ' The offset supplier short name is a joined column guarded by the same flag, while
            ' SOUSAI_SIRSK_CD is always read.
            If PI_NeedJoinData = True Then
                ' 相殺仕入先略称
                PO_Struct.SOUSAI_SIRSK_RM = .Item("SOUSAI_SIRSK_RM")
            End If

            ' 依賴人名称
            PO_Struct.IRAININ_NM = .Item("IRAININ_NM")

            ' 自動引落用預金優先度
            PO_Struct.JIDO_HIKI_YOUHI = .Item("JIDO_HIKI_YOUHI")

            ' 自動引落用口座管理フラグ
            PO_Struct.JIDO_HIKI_KOZA_FL = .Item("JIDO_HIKI_KOZA_FL")

            ' 自動引落用銀行コード
            PO_Struct.JIDO_BANK_CD = .Item("JIDO_BANK_CD")

            ' 自動引落用銀行名
            PO_Struct.JIDO_BANK_NM = .Item("JIDO_BANK_NM")

            ' 自動引落用支店コード
            PO_Struct.JIDO_SITEN_CD = .Item("JIDO_SITEN_CD")

            ' 自動引落用支店名
            PO_Struct.JIDO_SITEN_NM = .Item("JIDO_SITEN_NM")

            ' 自動引落用口座種別
            PO_Struct.JIDO_KOZA_SYU = .Item("JIDO_KOZA_SYU")

            ' 自動引落用口座番号
            PO_Struct.JIDO_KOZA_NO = .Item("JIDO_KOZA_NO")

            ' 自動引落用名義
            PO_Struct.JIDO_MEIGI = .Item("JIDO_MEIGI")

            ' 弥生票処理
            PO_Struct.YAYOI_HJO = .Item("YAYOI_HJO")

            ' 部課捕捉処理
            PO_Struct.BUGYO_TORISK = .Item("BUGYO_TORISK")

            ' 代金票処理
            PO_Struct.DAIJIN_HJO = .Item("DAIJIN_HJO")

            ' 与信設定_登録日
            PO_Struct.YSN_T_DAY = .Item("YSN_T_DAY")

            ' 与信設定_登録金額
            PO_Struct.YSN_T_GAK = .Item("YSN_T_GAK")

            ' 与信設定_見直し日
            PO_Struct.YSN_R_DAY = .Item("YSN_R_DAY")

            ' 与信設定_見直し金額
            PO_Struct.YSN_R_GAK = .Item("YSN_R_GAK")

            ' 保証請求フラグ
            PO_Struct.HOSYO_SEIQ_FL = .Item("HOSYO_SEIQ_FL")

            ' 保証日数
            PO_Struct.HOSYO_NISSU = .Item("HOSYO_NISSU")

            ' 取扱種類(買掛_あり)
            PO_Struct.TKA_SYURUI = .Item("TKA_SYURUI")

            ' 取扱率(買掛_あり)
            PO_Struct.TKA_KAKE_RATE = .Item("TKA_KAKE_RATE")

            ' 取扱種類_レンタル(買掛_あり)
            PO_Struct.TKA_SYURUI_RENT = .Item("TKA_SYURUI_RENT")

            ' 取扱率_レンタル(買掛_あり)
            PO_Struct.TKA_KAKE_RATE_RENT = .Item("TKA_KAKE_RATE_RENT")

            ' 納品書発行フラグ
            PO_Struct.NHN_PRN_FL = .Item("NHN_PRN_FL")

            ' 納品書(作業単位)発行フラグ
            PO_Struct.NHNSEQ_PRN_FL = .Item("NHNSEQ_PRN_FL")

            ' 引取書発行フラグ
            PO_Struct.HIKITORI_PRN_FL = .Item("HIKITORI_PRN_FL")

            ' 検収書発行フラグ
            PO_Struct.KENSYU_PRN_FL = .Item("KENSYU_PRN_FL")

            ' 得意先分類コード
            PO_Struct.TOKSK_BNR_CD = .Item("TOKSK_BNR_CD")

            ' The classification name is read only under the flag, and TOKSK_BNR_CD above is
            ' always required.
            If PI_NeedJoinData = True Then    ' 20191029 BTS-28
                ' 得意先分類名称
                PO_Struct.TOKSK_BNR_NM = .Item("TOKSK_BNR_NM")
            End If    ' 20191029 BTS-28

            ' 得意先区分１
            PO_Struct.TOKSK_KBN1 = .Item("TOKSK_KBN1")

            ' 得意先区分２
            PO_Struct.TOKSK_KBN2 = .Item("TOKSK_KBN2")

            ' 得意先区分３
            PO_Struct.TOKSK_KBN3 = .Item("TOKSK_KBN3")

            ' 得意先区分４
            PO_Struct.TOKSK_KBN4 = .Item("TOKSK_KBN4")

            ' 得意先区分５
            PO_Struct.TOKSK_KBN5 = .Item("TOKSK_KBN5")

            ' 備考
            PO_Struct.BIKOU = .Item("BIKOU")

            ' 備考２
            PO_Struct.BIKOU2 = .Item("BIKOU2")

            ' 備考３
            PO_Struct.BIKOU3 = .Item("BIKOU3")

            ' 使用区分
            PO_Struct.SIYO_KBN = .Item("SIYO_KBN")

            ' 継続確認年月
            PO_Struct.KEIZOKU_YMD = .Item("KEIZOKU_YMD")

            ' 継続確認日時
            PO_Struct.KEIZOKU_TIME = CDate(.Item("KEIZOKU_TIME")).ToString("yyyy/MM/dd HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' 請求締年月
            PO_Struct.SEIQ_SIM_YMD = .Item("SEIQ_SIM_YMD")

            ' 請求締処理日時
            PO_Struct.SIME_TIME = CDate(.Item("SIME_TIME")).ToString("yyyy/MM/dd HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' 請求確定年月
            PO_Struct.SEIQ_KAKUTEI_YMD = .Item("SEIQ_KAKUTEI_YMD")

            ' 請求確定確認年月
            PO_Struct.KAKUTEI_TIME = CDate(.Item("KAKUTEI_TIME")).ToString("yyyy/MM/dd HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' 請求処理フラグ
            PO_Struct.SEIQ_FL = .Item("SEIQ_FL")

            ' 登録年月日
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' 更新年月日
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' 入力者ID
            PO_Struct.INPMAN = .Item("INPMAN")

            ' カウンター
            PO_Struct.CNTER = .Item("CNTER")

            ' The name of the person who entered the record is the last joined column. Like the
            ' others, it is skipped when PI_NeedJoinData is False.
            If PI_NeedJoinData = True Then
                ' 入力者名[2010/04/07]added
                PO_Struct.INPMAN_NM = .Item("INPMAN_NM")
            End If

        End With
    End Sub

    ''' <summary>
    ''' 得意先マスタを読み込み、結果を DataSet に格納します<br/>
    ''' テーブル名は PO_DS の PI_TableNm で指定します<br/>
    ''' </summary>
    ''' <param name="PO_Ds">SELECTの結果を反映する DataSetオブジェクトを設定します</param>
    ''' <param name="PI_TableNm">SELECTの結果を入れる DataSet のテーブル名称を設定します</param>
    ''' <param name="PO_ErrMsg"> エラーメッセージ
    ''' </param>
    Public Function GetToksk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String,
                             ByRef PO_ErrMsg As String) As Integer

        Dim WW_Ret As COM01Def.Com01Err
        Dim WW_SqlQuery As String

        ' As in the list overload, -255 stays the result unless one of the later branches sets 0
        ' or 15.
        Dim WW_Result As Integer = -255

        Try

            PO_ErrMsg = ""
            ' Without a DataSet there is nowhere to put the result, so the method returns -255
            ' before any query runs.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "得意先データを設定するDataSetがNothingです"
                Exit Try
            End If

            ' 読み込み用 SQL 文字列生成
            WW_SqlQuery = ""
            ' The same SQL builder serves both overloads, so the columns in this table match the
            ' ones SetToStruct expects, joined names included.
            WW_SqlQuery = FncMakeSqlRead()

            ' SQL文を実行し、PO_Dsに値を返す

            WW_Ret = m_Com01.ExecuteAdapter(WW_SqlQuery, PO_Ds, PI_TableNm)
            If WW_Ret < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' レコード0件時処理
            If WW_Ret = Com01Def.Com01Err.Inv Then
                ' Zero rows returns 15 with an empty message. The DataSet is not disposed because
                ' it belongs to the caller.
                WW_Result = 15
                Exit Try
            End If

            ' 成功終了
            WW_Result = 0

        Catch ex As Exception
            ' The diagnostic text is built the same way as in the list overload: the exception
            ' message, then the class name and the method name.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try
        ' There is no Finally block here because this method creates no disposable object. The
        ' DataSet stays with the caller in every case.
        Return WW_Result
    End Function

End Class
