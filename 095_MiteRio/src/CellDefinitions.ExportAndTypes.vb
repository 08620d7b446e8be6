' Builds and runs the SQL that reads production header and body rows for export, and declares the
' value types that describe report cells, search conditions and running totals. GetExportData
' works from a Joken: MakeJokenSQL turns it into WHERE conditions, the output columns and sort
' keys come from the FK12 settings, and FK01's main connection fills the caller's DataSet. Joken
' holds the conditions plus four lists of CellDef, and AddHyoji places each cell on print row 0 to
' 3. GoukeiStruct sums quantity, weight and amount for one key set and writes them back as a total
' row. A Joken must be set up by Initialize before its lists or arrays are used.
Imports FarPoint.Win.Spread
Imports System.Text
Imports VBReport

Partial Module CellDefinitions

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure, with PO_ErrMsg holding the reason; PO_ds is
    ''' filled only by a successful ExecuteAdapter call. The company code, selected columns and sort
    ''' order all come from FK01 and FK12 globals, so those must be set before calling.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As CellDefinitions.Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' The result starts at the failure code, so the early Exit Function and the Catch path
        ' both return -255 without setting it again.
        GetExportData = -255
        Dim strSql As New System.Text.StringBuilder
        Dim ColList As String
        Try
            PO_ErrMsg = ""
            ' Single quotes are doubled so the company code can sit inside the quoted SQL literals
            ' in the joins and WHERE below; for example O'K becomes O''K.
            Dim strKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")
            ColList = ""
            ' Joins each selected SqlColNm with ", " between them: {"HN.HIN_NM", "B.INSU"} gives
            ' "HN.HIN_NM, B.INSU". This text follows the fixed B.DATA_NO, B.LINE_NO prefix in the
            ' select list.
            For i As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                If ColList <> "" Then ColList &= ", "
                ColList &= FK12.gusrFK12_ColSelect(i).SqlColNm
            Next

            ' DISTINCT merges result rows that are identical across every selected column, such as
            ' rows a left join repeats when they differ only in columns that were not selected.
            strSql.AppendLine("SELECT DISTINCT ")
            strSql.AppendLine(" B.DATA_NO, B.LINE_NO, ")
            strSql.AppendLine(ColList)
            strSql.AppendLine("FROM ")
            strSql.AppendLine("D61_PRD_HD AS H ")
            ' The body join pins B.KAISYA_CD to the current company, so the later joins keyed on
            ' B.KAISYA_CD match the same company as those keyed on the literal.
            strSql.AppendLine("INNER JOIN D62_PRD_BD AS B ON " & _
                              " B.DATA_NO = H.DATA_NO " & _
                              "AND B.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON ")
            strSql.AppendLine(" JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ " & _
                              "AND JB.KAISYA_CD ='" & strKaiCd & "' ")
            ' Inner join: a header whose finished-product code has no M52_HIN row for the company
            ' drops out of the result entirely, whereas the left joins only leave their columns
            ' null.
            strSql.AppendLine("INNER JOIN M52_HIN AS KanHN ON " & _
                              " H.KANSEIHIN_CD = KanHN.HIN_CD " & _
                              "AND KanHN.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS KanSO ON " & _
                              " KanSO.SOUKO_CD = H.SOUKO_CD " & _
                              "AND KanSO.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSql.AppendLine(" JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = H.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M28_BUKA AS BK ON ")
            strSql.AppendLine(" BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = H.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                              " HN.HIN_CD = B.HIN_CD " & _
                              "AND HN.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS K_SO ON " & _
                              " K_SO.SOUKO_CD = B.K_SOUKO_CD " & _
                              "AND K_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS Z_SO ON " & _
                              " Z_SO.SOUKO_CD = B.Z_SOUKO_CD " & _
                              "AND Z_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS N_SO ON " & _
                              " N_SO.SOUKO_CD = B.N_SOUKO_CD " & _
                              "AND N_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                              " HNS.HIN_SYU_CD = B.HIN_SYU_CD " & _
                              "AND HNS.KAISYA_CD = B.KAISYA_CD ")
            ' SO_K, SO_Z and SO_N join the same warehouse table on the same codes as K_SO, Z_SO
            ' and N_SO. Because B.KAISYA_CD already equals the company literal, each pair resolves
            ' to the same warehouse row, and the column names chosen in FK12 decide which alias is
            ' read.
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_K ON " & _
                              " SO_K.SOUKO_CD = B.K_SOUKO_CD " & _
                              "AND SO_K.KAISYA_CD = B.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_Z ON " & _
                              " SO_Z.SOUKO_CD = B.Z_SOUKO_CD " & _
                              "AND SO_Z.KAISYA_CD = B.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_N ON " & _
                              " SO_N.SOUKO_CD = B.N_SOUKO_CD " & _
                              "AND SO_N.KAISYA_CD = B.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " & _
                               " SK.SIRSK_CD = B.SIRSK_CD " & _
                              "AND SK.KAISYA_CD = B.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = H.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                               " KS.KOUSYU_CD = KanHN.KOUSYU_CD " & _
                               "AND KS.KAISYA_CD = KanHN.KAISYA_CD ")
            ' The six KanHNB aliases each join the classification table at one level: category
            ' type '1' to '6' is matched against the finished product's HIN_BNR_CD1 to
            ' HIN_BNR_CD6.
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB1 ON " & _
                              " KanHNB1.HIN_BNR_KBN = '1' AND " & _
                              " KanHNB1.HIN_BNR_CD = KanHN.HIN_BNR_CD1 " & _
                              "AND KanHNB1.KAISYA_CD = KanHN.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB2 ON " & _
                              " KanHNB2.HIN_BNR_KBN = '2' AND " & _
                              " KanHNB2.HIN_BNR_CD = KanHN.HIN_BNR_CD2 " & _
                              "AND KanHNB2.KAISYA_CD = KanHN.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB3 ON " & _
                              " KanHNB3.HIN_BNR_KBN = '3' AND " & _
                              " KanHNB3.HIN_BNR_CD = KanHN.HIN_BNR_CD3 " & _
                              "AND KanHNB3.KAISYA_CD = KanHN.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB4 ON " & _
                              " KanHNB4.HIN_BNR_KBN = '4' AND " & _
                              " KanHNB4.HIN_BNR_CD = KanHN.HIN_BNR_CD4 " & _
                              "AND KanHNB4.KAISYA_CD = KanHN.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB5 ON " & _
                              " KanHNB5.HIN_BNR_KBN = '5' AND " & _
                              " KanHNB5.HIN_BNR_CD = KanHN.HIN_BNR_CD5 " & _
                              "AND KanHNB5.KAISYA_CD = KanHN.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB6 ON " & _
                              " KanHNB6.HIN_BNR_KBN = '6' AND " & _
                              " KanHNB6.HIN_BNR_CD = KanHN.HIN_BNR_CD6 " & _
                              "AND KanHNB6.KAISYA_CD = KanHN.KAISYA_CD ")

            ' The text from MakeJokenSQL goes straight after WHERE, and the company filter on the
            ' next line is concatenated to it, so the two form one condition list.
            strSql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            strSql.AppendLine("H.KAISYA_CD = '" & strKaiCd & "' ")

            '並び順を更新
            strSql.AppendLine("ORDER BY ")
            ' Up to three user sort keys are written, each with its direction and a trailing
            ' comma, and empty slots are skipped. B.DATA_NO ASC always follows and ends the list.
            ' Indexes 0 to 2 must exist in both FK12 sort arrays.
            For i As Integer = 0 To 2
                If FK12.gintFK12_SortCol(i) <> "" Then
                    strSql.AppendLine(FK12.gintFK12_SortCol(i) & " " & _
                                      FK12.gstrFK12_SortType(i) & ", ")
                End If
            Next
            strSql.AppendLine(" B.DATA_NO ASC ")
            '行番号もつけるディフォルトで
            If Trim(FK12.gintFK12_SortCol(0)) <> "B.LINE_NO" And _
                Trim(FK12.gintFK12_SortCol(1)) <> "B.LINE_NO" And _
                Trim(FK12.gintFK12_SortCol(2)) <> "B.LINE_NO" Then
                ' B.LINE_NO is added only when none of the three trimmed sort keys already names
                ' it, so the column never appears twice. For example, keys {"HN.HIN_CD", "", ""}
                ' with type DESC give ORDER BY HN.HIN_CD DESC, B.DATA_NO ASC, B.LINE_NO ASC.
                strSql.AppendLine(" , B.LINE_NO ASC")
            End If

            ' A negative return from ExecuteAdapter means the read failed; the function then exits
            ' with -255 and a fixed message.
            If FK01.gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                Exit Function
            End If

            GetExportData = 0
        Catch ex As Exception
            ' The trace is built inside this method, so frame 0 is GetExportData itself. The
            ' message therefore names this module and method, not the place where the exception
            ' was raised.
            Dim Err_St = New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                Err_St.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                    Err_St.GetFrame(0).GetMethod.Name
        End Try
    End Function


    '▼▼▼印字パターンまとめ
    'ｶﾅ①	行⑤	項⑩	　　　　ｶﾅ②	行⑥       項⑪
    '名称	　　    数量    コード	漢　字　名　称
    '	取引先      単価   	日付	ロット№　 行備考　　金額

    Public Structure CellDef
        ''' <summary>
        ''' X is the column and Y the print row. AddHyoji overwrites both from the list position and
        ''' the row number, so values set by the caller are not kept.
        ''' </summary>
        Public pt As Drawing.Point  'ペーストする行列( .X .Y)で設定する
        Public ID As String         '印字項目を設定する　例：C5,C10
        Public JpnNm As String       '項目名をセットする
        Public fieldNm As String    'SQLのフィールド名をセットする
        Public cellType As enmCellType
        Public cellWidth As Integer
        Public format As enmOutFormat
        ''' <summary>
        ''' Resets a cell to point (0,0), empty ID and field name, a one-space JpnNm, LeftTxt, width
        ''' 50 and no output format. A CellDef that skips this call keeps Nothing in its strings
        ''' instead.
        ''' </summary>
        Public Sub Initialize()
            pt = New Drawing.Point(0, 0)
            ID = ""
            JpnNm = " "
            fieldNm = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure

    ''' <summary>
    ''' Members run from 0 to 9 in declaration order, so LeftTxt is also the value of any unset
    ''' field of this type.
    ''' </summary>
    Public Enum enmCellType
        LeftTxt
        RightTxt
        CenterTxt
        Sur         '数量
        Jur         '重量
        Tnk         '単価
        Kin         '金額
        Sunpou      '寸法
        TaniJur     '単位重量
        Hijyu       '比重
    End Enum

    ''' <summary>
    ''' none is 0, so a CellDef that skipped Initialize still has no output format.
    ''' </summary>
    Public Enum enmOutFormat
        none
        day     'yyyy/mm/dd
        ym      'c6月 や　c7年などに変換
    End Enum

    ''' <summary>
    ''' none is 0, which is both the default of a fresh Joken and the value Initialize sets.
    ''' </summary>
    Public Enum enmGokeiType
        none
        Kansei
        Kousei
        Zairyo
        Nyuko
    End Enum

    '販売区分 を指定するための定数
    Public Enum enmJokenTorihiki
        ''' <summary>
        ''' All is 0 and is therefore the value of any unset field of this type.
        ''' </summary>
        All
        Kake
        Cash
    End Enum

    ''' <summary>
    ''' Call Initialize before use, because in a fresh Joken the arrays and Hyoji lists are Nothing
    ''' and AddHyoji would throw. As a structure, assigning a Joken copies its fields, but the
    ''' copies still share the same arrays and lists by reference.
    ''' </summary>
    Public Structure Joken
        '伝票情報条件
        Dim DenYmdFr As String      '伝票_日付FROM
        Dim DenYmdTo As String      '伝票_日付TO
        Dim YoteiYmdFr As String    '予定_日付FROM
        Dim YoteiYmdTo As String    '予定_日付TO
        Dim StartYmdFr As String    '着手_日付FROM
        Dim StartYmdTo As String    '着手_日付TO
        Dim EndYmdFr As String      '終了_日付FROM
        Dim EndYmdTo As String      '終了_日付TO
        Dim ChgYmdFr As String      '更新_日付FROM
        Dim ChgYmdTo As String      '更新_日付TO
        ''' <summary>
        ''' ColNm_Key, ColNm_KeyRm, ColNm_KeyIsDate and Key each receive four entries from
        ''' Initialize.
        ''' </summary>
        Dim ColNm_Key() As String        'SQLでのフィールド名をセット
        Dim ColNm_KeyRm() As String        '検索項目にフィールド名で解らない時、ラベルで指定
        Dim ColNm_KeyIsDate() As Boolean   '検索項目が日付である場合はTrue
        Dim JokenNm As String       '条件の名称
        Dim Key() As String         '検索キーをセット
        'データ
        Dim GokeiOn() As Boolean    '合計の長さ4となる
        Dim SyukeiGokei As Boolean  '小計の場合TRUE
        Dim GokeiType As enmGokeiType       '完成品、材料
        Dim KesiAll As Boolean
        Dim KesiZan As Boolean      '表示消しセットしていない場合の伝票行表示、1:全て,2:残数のみ
        Dim KaiPage As Boolean      '改ページする
        Dim ZeiKomi As Boolean      '見積書発行時の税込SWが設定されている時、True
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu   '税込時に税額の算出方法
        Dim LineCount As Integer    '指定行数ごとに改行する 2行形式は2 3行形式は3以上 1行の場合は0

        '項目のセット
        Dim Hyoji_1 As List(Of CellDef)
        Dim Hyoji_2 As List(Of CellDef)
        Dim Hyoji_3 As List(Of CellDef)
        Dim Hyoji_4 As List(Of CellDef)
        ''' <summary>
        ''' Appends a cell to print row PI_hyojiNo. X becomes the current count of that row's list,
        ''' and Y is the row index 0 to 3. Any number other than 2, 3 or 4 (including 1, 0 or 5)
        ''' goes to row 0. Adding two cells to row 2 gives points (0,1) and then (1,1). The CellDef
        ''' is passed by value, so only the stored copy carries the point.
        ''' </summary>
        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, _
                     ByVal PI_cellDef As CellDef)
            Select Case PI_hyojiNo
                Case 4
                    PI_cellDef.pt.X = Me.Hyoji_4.Count
                    PI_cellDef.pt.Y = 3
                    Me.Hyoji_4.Add(PI_cellDef)
                Case 3
                    PI_cellDef.pt.X = Me.Hyoji_3.Count
                    PI_cellDef.pt.Y = 2
                    Me.Hyoji_3.Add(PI_cellDef)
                Case 2
                    PI_cellDef.pt.X = Me.Hyoji_2.Count
                    PI_cellDef.pt.Y = 1
                    Me.Hyoji_2.Add(PI_cellDef)
                Case Else
                    PI_cellDef.pt.X = Me.Hyoji_1.Count
                    PI_cellDef.pt.Y = 0
                    Me.Hyoji_1.Add(PI_cellDef)
            End Select
        End Sub

        '伝票情報条件
        Dim DenNoFr As String       '伝票No.FROM
        Dim DenNoTo As String       '伝票No.TO
        Dim PrdState_Mi As Boolean    '状態_未着手
        Dim PrdState_Start As Boolean
        Dim PrdState_Finish As Boolean
        Dim JyuNoFr As String       '受注No.FROM( T08_PRD_HD.JYU_NO )
        Dim JyuNoTo As String       '受注No.TO
        Dim KanseihinCd As String   '完成品コード(T08_PRD_HD.KANSEIHIN_CD )
        Dim KanseihinNm_Like As String  '完成品名(M52_HIN.HIN_NM で検索)
        Dim Hd_LotNo_Like As String     '完成品LotNo
        Dim Hd_Sunpou_1 As String    '寸法１( T08_PRD_HD.SUNPOU_1 )
        Dim Hd_Sunpou_2 As String    '寸法２( T08_PRD_HD.SUNPOU_2 )
        Dim Hd_Sunpou_3 As String    '寸法３( T08_PRD_HD.SUNPOU_3 )
        Dim Hd_Sunpou_4 As String    '寸法４( T08_PRD_HD.SUNPOU_4 )
        Dim JigyouCd As String     ' 事業所コード         ( T08_PRD_HD.JIGYOU_CD )
        Dim BukaCd As String       ' 部課コード           ( T08_PRD_HD.BUKA_CD ) [H/STR(5,1)+STR(6,2)]
        Dim TanCd As String        ' 担当者コード         ( T08_PRD_HD.TAN_CD )
        Dim Hd_SoukoCd As String          ' 倉庫             (T08_PRD_HD.witSOUKO_CD)
        Dim Memo_Like As String     '親　備考（T08_PRD_HD.BIKOU_1 ）
        Dim Hd_InsuFr As String   '親 員数From     (T08_PRD_HD.INSU FROM)
        Dim Hd_InsuTo As String   '親 員数TO       (T08_PRD_HD.INSU TO)
        Dim Hd_JurFr As String    '親 重量From      (T08_PRD_HD.JUR FROM)
        Dim Hd_JurTo As String    '親 重量TO        (T08_PRD_HD.JUR TO)
        Dim Hd_InsuTankaFr As String '親単価From
        Dim Hd_InsuTankaTo As String '親単価To
        Dim Hd_JurTankaFr As String '親単価Fr
        Dim Hd_JurTankaTo As String '親単価To   
        Dim Hd_KinFr As String  '親金額From
        Dim Hd_KinTo As String '親金額To
        Dim InpmanCd As String '入力担当者

        '明細（行）データ
        Dim HinCd As String  '品名コード
        Dim Hinmei_Like As String  '品名Like
        Dim HinNm2_Like As String   '商品名２
        Dim LotNo_Like As String    'LotNo
        Dim K_SoukoCd As String     '仮設
        Dim K_Sunpou_1 As String    '行寸法１
        Dim K_Sunpou_2 As String    '行寸法２
        Dim K_Sunpou_3 As String    '行寸法３     
        Dim K_Sunpou_4 As String    '行寸法４
        Dim K_InsuFr As String   '行　員数From     (T08_PRD_HD.INSU FROM)
        Dim K_InsuTo As String   '行　員数TO       (T08_PRD_HD.INSU TO)
        Dim K_JurFr As String    '行　重量From      (T08_PRD_HD.JUR FROM)
        Dim K_JurTo As String    '行　重量TO        (T08_PRD_HD.JUR TO)
        Dim K_TankaFr As String
        Dim K_TankaTo As String
        Dim K_KinFr As String     '金額From         (T08_PRD_BD.KIN .FROM)
        Dim K_KinTo As String     '金額To           (T08_PRD_BD.KIN .TO)
        Dim Z_SoukoCd As String     '行材料倉庫
        Dim Z_Sunpou_1 As String    '行材料寸法１
        Dim Z_Sunpou_2 As String    '行材料寸法２
        Dim Z_Sunpou_3 As String    '行材料寸法３     
        Dim Z_Sunpou_4 As String    '行材料寸法４
        Dim Z_InsuFr As String   '行　員数From     (T08_PRD_HD.INSU FROM)
        Dim Z_InsuTo As String   '行　員数TO       (T08_PRD_HD.INSU TO)
        Dim Z_JurFr As String    '行　重量From      (T08_PRD_HD.JUR FROM)
        Dim Z_JurTo As String    '行　重量TO        (T08_PRD_HD.JUR TO)
        Dim Z_TankaFr As String
        Dim Z_TankaTo As String
        Dim Z_KinFr As String     '金額From         (T08_PRD_BD.KIN .FROM)
        Dim Z_KinTo As String     '金額To           (T08_PRD_BD.KIN .TO)
        Dim N_SoukoCd As String     '行入庫倉庫
        Dim N_Sunpou_1 As String    '行入庫寸法１
        Dim N_Sunpou_2 As String    '行入庫寸法２
        Dim N_Sunpou_3 As String    '行入庫寸法３     
        Dim N_Sunpou_4 As String    '行入庫寸法４
        Dim N_InsuFr As String   '行　員数From     (T08_PRD_HD.INSU FROM)
        Dim N_InsuTo As String   '行　員数TO       (T08_PRD_HD.INSU TO)
        Dim N_JurFr As String    '行　重量From      (T08_PRD_HD.JUR FROM)
        Dim N_JurTo As String    '行　重量TO        (T08_PRD_HD.JUR TO)
        Dim N_TankaFr As String
        Dim N_TankaTo As String
        Dim N_KinFr As String     '金額From         (T08_PRD_BD.KIN .FROM)
        Dim N_KinTo As String     '金額To           (T08_PRD_BD.KIN .TO)
        Dim HinSyuCd As String              '品種コード           ( T08_JYU_MD.HIN_SYU_CD )
        Dim SirskCd As String
        Dim Bikou_Like As String                  '備考
        Dim Mark As String                          'マーク(生産B.MARK)
        Dim HinKbn1 As String               '品区分1              ( T52_HIN.YOU_HIN_KBN1 ) 
        Dim HinKbn2 As String               '品区分2              ( T52_HIN.YOU_HIN_KBN2 ) 
        Dim HinKbn3 As String               '品区分3              ( T52_HIN.YOU_HIN_KBN3 ) 
        Dim HinKbn4 As String               '品区分4              ( T52_HIN.YOU_HIN_KBN4 ) 
        Dim HinKbn5 As String               '品区分5              ( T52_HIN.YOU_HIN_KBN5 )

        Dim HinBnrCd1 As String             '品分類１             ( M52_HIN.HIN_BNR_CD1 ) 
        Dim HinBnrCd2 As String             '品分類２             ( M52_HIN.HIN_BNR_CD2 ) 
        Dim HinBnrCd3 As String             '品分類３             ( M52_HIN.HIN_BNR_CD3 ) 
        Dim HinBnrCd4 As String             '品分類４             ( M52_HIN.HIN_BNR_CD4 ) 
        Dim HinBnrCd5 As String             '品分類５             ( M52_HIN.HIN_BNR_CD5 )
        Dim HinBnrCd6 As String             '品分類６             ( M52_HIN.HIN_BNR_CD6 )
        Dim KousyuCd As String              '工種               (M52_HIN.KOUSYU_CD)
        Dim KeijouCd As String

        'デザイン一覧用
        Public DesignSheetNm As String       '出力するシート名
        Dim PageRowCount As Integer     '改ページするライン数
        Dim DataStartLine As Integer     '外部データの書込開始行

        ''' <summary>
        ''' Clears every condition string and sets the option defaults. The first two GokeiOn flags
        ''' are True, LineCount is 2, ZeiKomi is True with the Denpyo method, and only the start and
        ''' finish states are selected. Each call creates new Hyoji lists, so a reinitialized Joken
        ''' stops sharing its lists with earlier copies.
        ''' </summary>
        Public Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            YoteiYmdFr = ""
            YoteiYmdTo = ""
            StartYmdFr = ""
            StartYmdTo = ""
            EndYmdFr = ""
            EndYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ColNm_Key = {"", "", "", ""}
            ColNm_KeyRm = {"", "", "", ""}
            ColNm_KeyIsDate = {False, False, False, False}
            JokenNm = ""
            Key = {"", "", "", ""}
            GokeiOn = {True, True, False, False}
            SyukeiGokei = False
            GokeiType = enmGokeiType.none
            KesiAll = True
            KesiZan = True
            LineCount = 2
            KaiPage = False
            ZeiKomi = True
            ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo

            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)
            Hyoji_3 = New List(Of CellDef)
            Hyoji_4 = New List(Of CellDef)

            DenNoFr = ""
            DenNoTo = ""
            PrdState_Mi = False
            PrdState_Start = True
            PrdState_Finish = True
            JyuNoFr = ""
            JyuNoTo = ""
            KanseihinCd = ""
            KanseihinNm_Like = ""
            Hd_LotNo_Like = ""
            Hd_Sunpou_1 = ""
            Hd_Sunpou_2 = ""
            Hd_Sunpou_3 = ""
            Hd_Sunpou_4 = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            Hd_SoukoCd = ""
            Memo_Like = ""
            Hd_InsuFr = ""
            Hd_InsuTo = ""
            Hd_JurFr = ""
            Hd_JurTo = ""
            Hd_InsuTankaFr = ""
            Hd_InsuTankaTo = ""
            Hd_JurTankaFr = ""
            Hd_JurTankaTo = ""
            Hd_KinFr = ""
            Hd_KinTo = ""
            InpmanCd = ""
            HinCd = ""
            Hinmei_Like = ""
            HinNm2_Like = ""
            LotNo_Like = ""
            K_SoukoCd = ""
            K_Sunpou_1 = ""
            K_Sunpou_2 = ""
            K_Sunpou_3 = ""
            K_Sunpou_4 = ""
            K_InsuFr = ""
            K_InsuTo = ""
            K_JurFr = ""
            K_JurTo = ""
            K_TankaFr = ""
            K_TankaTo = ""
            K_KinFr = ""
            K_KinTo = ""
            Z_SoukoCd = ""
            Z_Sunpou_1 = ""
            Z_Sunpou_2 = ""
            Z_Sunpou_3 = ""
            Z_Sunpou_4 = ""
            Z_InsuFr = ""
            Z_InsuTo = ""
            Z_JurFr = ""
            Z_JurTo = ""
            Z_TankaFr = ""
            Z_TankaTo = ""
            Z_KinFr = ""
            Z_KinTo = ""
            N_SoukoCd = ""
            N_Sunpou_1 = ""
            N_Sunpou_2 = ""
            N_Sunpou_3 = ""
            N_Sunpou_4 = ""
            N_InsuFr = ""
            N_InsuTo = ""
            N_JurFr = ""
            N_JurTo = ""
            N_TankaFr = ""
            N_TankaTo = ""
            N_KinFr = ""
            N_KinTo = ""
            HinSyuCd = ""
            SirskCd = ""
            Bikou_Like = ""
            Mark = ""
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""
            HinBnrCd4 = ""
            HinBnrCd5 = ""
            HinBnrCd6 = ""
            KousyuCd = ""
            KeijouCd = ""

            DesignSheetNm = ""
            ' The page length of 58 and start row of 10 come from the MC_DSN_HYO constants; the
            ' MC_DSN_GOU pair is not used here.
            PageRowCount = MC_DSN_HYO_PAGEROW
            DataStartLine = MC_DSN_HYO_START_ROW
        End Sub
    End Structure

    ''' <summary>
    ''' Running totals for one combination of up to three key codes and names. Initialize sets the
    ''' keys and zeroes the sums, SetValueFromDataRow adds one row, and SetDataRow writes the result
    ''' out as a total row.
    ''' </summary>
    Public Structure GoukeiStruct
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        Public Insu As Decimal
        Public Jur As Decimal
        Public Kin As Decimal
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "",
                                      Optional ByVal PI_Key1Nm As String = "",
                                      Optional ByVal PI_Key2Cd As String = "",
                                      Optional ByVal PI_Key2Nm As String = "",
                                      Optional ByVal PI_Key3Cd As String = "",
                                      Optional ByVal PI_Key3Nm As String = "")
            Me.Key1Cd = PI_Key1Cd
            Me.Key1Nm = PI_Key1Nm
            Me.Key2Cd = PI_Key2Cd
            Me.Key2Nm = PI_Key2Nm
            Me.Key3Cd = PI_Key3Cd
            Me.Key3Nm = PI_Key3Nm
            Me.Insu = 0
            Me.Jur = 0
            Me.Kin = 0
        End Sub
        ''' <summary>
        ''' Adds the row's INSU, JUR and TARGET_KIN to the sums. A DBNull in any of these makes CDec
        ''' throw InvalidCastException, and any sums already added before the failing column stay
        ''' added.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Me.Insu += CDec(PI_DataRow.Item("INSU"))
            Me.Jur += CDec(PI_DataRow.Item("JUR"))
            Me.Kin += CDec(PI_DataRow.Item("TARGET_KIN"))
        End Sub
        ''' <summary>
        ''' Marks the row as a total with KEY_KEI_FL = 1 and copies all keys, then replaces the name
        ''' at level PI_KeyNo with "計". For example, PI_KeyNo 2 leaves KEY1_NM as the copied name
        ''' and sets KEY2_NM to "計". Any other PI_KeyNo keeps all three names. The DataRow must
        ''' contain every column written here.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, _
                              ByRef PO_DataRow As DataRow)
            PO_DataRow("KEY_KEI_FL") = 1
            PO_DataRow("KEY1_CD") = Me.Key1Cd
            PO_DataRow("KEY1_NM") = Me.Key1Nm
            PO_DataRow("KEY2_CD") = Me.Key2Cd
            PO_DataRow("KEY2_NM") = Me.Key2Nm
            PO_DataRow("KEY3_CD") = Me.Key3Cd
            PO_DataRow("KEY3_NM") = Me.Key3Nm
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"
            End Select
            PO_DataRow("INSU") = Me.Insu
            PO_DataRow("JUR") = Me.Jur
            PO_DataRow("TARGET_KIN") = Me.Kin
        End Sub

    End Structure

End Module
