Imports System.Text
Imports MiteRio.CLS_D06_Jyu

Partial Public Class CLS_D61_Prd
#Region "定数/構造体"
  Const C_CLASS_NAME As String = "CLS_D61_Prd"

#End Region

#Region "メンバー変数"
  ''' <summary>
  ''' Database access object used for every query here; the constructor rejects Nothing, so it is
  ''' never Nothing inside the methods.
  ''' </summary>
  Dim m_Com01 As Com01
  ''' <summary>
  ''' Holds the master tables (MstSouko, MstHinsyu, MstHin, MstSirsk) only during one GetOneDenpyo
  ''' call. It is set from PI_MstDb or a new DataSet, then disposed and reset to Nothing in that
  ''' call's Finally block, so it never carries data between calls.
  ''' </summary>
  Dim dsMst As DataSet = Nothing

#End Region

#Region "初期処理"
  ''' <summary>
  ''' 初期処理
  ''' </summary>
  Sub New(ByRef PI_Com01 As Com01)

    ' Every method here calls into m_Com01 without checking it, so a missing object is rejected at
    ' construction instead of failing later.
    If PI_Com01 Is Nothing Then
      Throw New Exception("CLS_D61_Prd初期化エラー  PI_Com01がNothingです")
    End If
    m_Com01 = PI_Com01
    ' Clears the search conditions so a new instance starts with no DATA_NO, date or other filters
    ' before MakeSqlRead reads m_Joken.
    m_Joken.Initialize()
  End Sub
#End Region

#Region "読み込み"
  ''' <summary>
  ''' 生産データ１件を読み込み
  ''' </summary>
  Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                       ByRef PO_Struct As gtypPrdHd,
                                       ByRef PO_ErrMsg As String,
                                       Optional ByVal PI_GetHdOnly As Boolean = False,
                                       Optional ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing,
                                       Optional ByRef PI_MstDb As DataSet = Nothing) As Integer
    Const ThisMethodName As String = "GetOneDenpyo"
    Dim strSQL As String
    ' The function result stays RTN_ERR on every exit except the RTN_OK assignment below and the
    ' RTN_INV return. That covers the GoTo error_exit jumps and the Catch block.
    GetOneDenpyo = Com01Def.RtnCode.RTN_ERR
    Dim Dba_D61 As System.Data.DataSet = Nothing
    Try
      '初期化
      PO_ErrMsg = ""

      '検索条件セット
      With m_Joken
        ' Overwrites any conditions the caller left in m_Joken, so this method always reads
        ' exactly one DATA_NO. For example, PI_DataNo 120 sets both bounds to 120, and the query
        ' gets PH.DATA_NO >= 120 AND PH.DATA_NO <= 120.
        .Initialize()
        .DataNo_Fr = PI_DataNo      '生産データNo
        .DataNo_To = PI_DataNo      '生産データNo
      End With

      'SQL生成
      strSQL = MakeSqlRead(PI_GetHdOnly)

      ''ＤＢ接続＆SELECT
      Dba_D61 = New DataSet
      ' The empty table name makes the result Tables(0). A return of 0 means success. Com01Err.Inv
      ' returns RTN_INV with PO_ErrMsg left empty, and the Finally block still disposes the
      ' DataSet. Any other code sets a message and leaves with RTN_ERR.
      Select Case m_Com01.ExecuteAdapter(strSQL, Dba_D61, "")
        Case 0
        Case Com01Def.Com01Err.Inv
          Return Com01Def.RtnCode.RTN_INV
        Case Else
          PO_ErrMsg = "生産データの読み込みに失敗しました。"
          GoTo error_exit
      End Select

      'マスタdb設定なし時、マスタデータ取得
      If PI_MstDb Is Nothing Then
        ' With no caller DataSet, a fresh empty one is used, so its table count of 0 triggers the
        ' master reads below when body rows are requested.
        dsMst = New DataSet
      Else
        dsMst = PI_MstDb
      End If

      ' Master tables are loaded only when body lines are read and the DataSet has no tables yet.
      ' A caller DataSet that already holds any table is used as it stands, and all four master
      ' queries are skipped.
      If PI_GetHdOnly = False And dsMst.Tables.Count = 0 Then
        '倉庫マスタ読込み
        Select Case m_Com01.ExecuteAdapter("SELECT *,RTRIM(LTRIM(SOUKO_CD)) AS TRIM_CD FROM M50_SOUKO WHERE KAISYA_CD ='" & FK01.gstrKaiCd & "'", dsMst, "MstSouko")
          ' Each master read uses its own table name, so all four end up as separate tables in the
          ' same DataSet. The first failure stops the sequence with a message that names that
          ' master.
          Case Is <> 0
            PO_ErrMsg = "倉庫マスタの読み込みに失敗しました"
            GoTo error_exit
        End Select

        '商品種別マスタ読込み
        Select Case m_Com01.ExecuteAdapter("SELECT *,RTRIM(LTRIM(HIN_SYU_CD)) AS TRIM_CD FROM M62_HIN_SYU WHERE KAISYA_CD ='" & FK01.gstrKaiCd & "'", dsMst, "MstHinsyu")
          Case Is <> 0
            PO_ErrMsg = "商品種別マスタの読み込みに失敗しました"
            GoTo error_exit
        End Select

        'f10 時は全部取得
        If FK01.gstrPgID <> "F10" Then
          '商品マスタ読込み
          '↓↓↓ #6398 20171109

          '種別コードから配列作成
          Dim htuHinsyu As String = ""
          ' Builds the IN list from the HIN_CD of every fetched body row, trimmed and with quotes
          ' doubled. For example, rows "A01 " and "B'2" give 'A01' ,'B''2'. Repeated codes are
          ' kept. HIN_CD exists only in body mode, and this branch runs only then.
          For intCnt As Integer = 0 To Dba_D61.Tables(0).Rows.Count - 1
            If intCnt <> 0 Then htuHinsyu += ","
            htuHinsyu += "'" & Dba_D61.Tables(0).Rows(intCnt)("HIN_CD").ToString().Trim.Replace("'", "''") & "' "
          Next intCnt

          ' Loads only the products referenced by this data's lines, joined to M11 for HIJYU, M67
          ' for METUKE (0 when there is no match) and M12 for JUR_KEI_FL. All four tables are
          ' restricted to the current company.
          Select Case m_Com01.ExecuteAdapter("SELECT M52.*,RTRIM(LTRIM(HIN_CD)) AS TRIM_CD,M11.HIJYU,ISNULL(M67.METUKE,0) AS METUKE,M12.JUR_KEI_FL FROM M52_HIN AS M52 " &
                                             "LEFT JOIN M11_KOUSYU AS M11 ON M11.KOUSYU_CD = M52.KOUSYU_CD AND M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "LEFT JOIN M67_HYOMEN AS M67 ON M67.HYOMEN_CD = M52.HYOMEN_CD AND M67.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "LEFT JOIN M12_KEIJOU AS M12 ON M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "WHERE  M52.HIN_CD IN (" & htuHinsyu & ") AND  M52.KAISYA_CD ='" & FK01.gstrKaiCd & "'",
                                             dsMst, "MstHin")
            Case Is <> 0
              PO_ErrMsg = "商品マスタの読み込みに失敗しました"
              GoTo error_exit
          End Select
          '↑↑↑ #6398 20171109
        Else
          '商品マスタ読込み
          Select Case m_Com01.ExecuteAdapter("SELECT M52.*,RTRIM(LTRIM(HIN_CD)) AS TRIM_CD,M11.HIJYU,ISNULL(M67.METUKE,0) AS METUKE,M12.JUR_KEI_FL FROM M52_HIN AS M52 " &
                                             "LEFT JOIN M11_KOUSYU AS M11 ON M11.KOUSYU_CD = M52.KOUSYU_CD AND M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "LEFT JOIN M67_HYOMEN AS M67 ON M67.HYOMEN_CD = M52.HYOMEN_CD AND M67.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "LEFT JOIN M12_KEIJOU AS M12 ON M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD ='" & FK01.gstrKaiCd & "' " &
                                             "WHERE  M52.KAISYA_CD ='" & FK01.gstrKaiCd & "'",
                                             dsMst, "MstHin")
            ' For program F10, the same product query runs without the IN filter, so every product
            ' of the company is loaded into MstHin.
            Case Is <> 0
              PO_ErrMsg = "商品マスタの読み込みに失敗しました"
              GoTo error_exit
          End Select
        End If

        '仕入先マスタ読込み
        Select Case m_Com01.ExecuteAdapter("SELECT *,RTRIM(LTRIM(SIRSK_CD)) AS TRIM_CD FROM M42_SIRSK WHERE KAISYA_CD ='" & FK01.gstrKaiCd & "'", dsMst, "MstSirsk")
          ' The supplier master is read last. Reaching SetToStructHd below requires all master
          ' reads to have succeeded, or to have been skipped.
          Case Is <> 0
            PO_ErrMsg = "仕入先マスタの読み込みに失敗しました"
            GoTo error_exit
        End Select
      End If

      ' Dba_D61 was filled only by the main query, so Tables(0) is that result. An empty result
      ' makes Rows(0) throw, and the Catch block turns the exception message into PO_ErrMsg with
      ' RTN_ERR.
      With Dba_D61.Tables(0)
        'スキーマクラスへ値をセット(HD)
        SetToStructHd(.Rows(0), PO_Struct)

        ' In headers-only mode, the query returns header columns only, so just the first row is
        ' mapped. Otherwise every row is one body line carrying repeated header columns, and each
        ' row is added through SetToStructBd together with PO_SyukkaInfo.
        If PI_GetHdOnly = False Then
          'スキーマクラスへ値をセット(BD)
          For i As Integer = 0 To .Rows.Count - 1
            SetToStructBd(.Rows(i), PO_Struct, PO_SyukkaInfo)
          Next
        End If
      End With

      'dbの書き戻し
      PI_MstDb = dsMst

      ' Exit Function skips error_exit, but the Finally block below still runs before the caller
      ' sees RTN_OK.
      GetOneDenpyo = Com01Def.RtnCode.RTN_OK
      Exit Function

    Catch ex As Exception
      ' Both lines sit in the Catch block. The message joins the exception text with the type and
      ' method taken from frame 0.
      Dim st As New System.Diagnostics.StackTrace()               ' 現在のスタック情報を取得
      ' Frame 0 of a StackTrace built here is this method itself, so the message ends with this
      ' class's type name and the current method name.
      Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)    ' ひとつ上のコールもとの情報
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
    Finally
      ' Each cleanup sits in its own Try, so a failure disposing the result DataSet does not stop
      ' the master DataSet's cleanup.
      Try
        If Dba_D61 IsNot Nothing Then
          Dba_D61.Dispose()
          Dba_D61 = Nothing
        End If
      Catch ex As Exception
      End Try

      Try
        ' dsMst is disposed and cleared at the end of every call, whatever the outcome.
        If dsMst IsNot Nothing Then
          dsMst.Dispose()
          dsMst = Nothing
        End If
      Catch ex As Exception
      End Try
    End Try
error_exit:
  End Function

  ''' <summary>
  ''' 生産データ一覧取得
  ''' </summary>
  Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypPrdHd),
                        ByRef PO_ErrMsg As String,
                        Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
    ' Unlike GetOneDenpyo, this method does not reset m_Joken. It filters by whatever conditions
    ' the caller put in m_Joken beforehand.
    Const ThisMethodName As String = "GetDenpyoLst"
    Dim strSQL As String
    Dim prdHd As gtypPrdHd = Nothing
    ' Stays RTN_ERR for the Nothing-list check, a failed query and any exception. Only the line
    ' after the list is filled sets RTN_OK.
    GetDenpyoLst = Com01Def.RtnCode.RTN_ERR
    Dim Dba_D61 As System.Data.DataSet = Nothing
    Try
      '初期化
      PO_ErrMsg = ""

      'リストがない場合はエラー
      If PO_DataList Is Nothing Then
        ' A Nothing list cannot be filled, because ByRef here still needs an existing List to Add
        ' into.
        PO_ErrMsg = "生産データを設定するリストがNothingです"
        GoTo error_exit
      End If
      ' Any earlier contents are removed before the query runs, so the list is left empty when the
      ' read then fails.
      PO_DataList.Clear()

      'SQL生成
      strSQL = MakeSqlRead(PI_GetHdOnly)

      ''ＤＢ接続＆SELECT
      Dba_D61 = New DataSet
      ' Same return handling as in GetOneDenpyo: 0 continues, Com01Err.Inv returns RTN_INV with no
      ' message, and anything else sets a message and leaves with RTN_ERR.
      Select Case m_Com01.ExecuteAdapter(strSQL, Dba_D61, "")
        Case 0
        Case Com01Def.Com01Err.Inv
          Return Com01Def.RtnCode.RTN_INV
        Case Else
          PO_ErrMsg = "生産データの読み込みに失敗しました。"
          GoTo error_exit
      End Select

      ' Rows arrive grouped by DATA_NO. Example: rows with DATA_NO 5, 5, 7. The first row loads
      ' header 5. Rows 0 and 1 match, so only body lines are added. Row 2 differs, so header 5
      ' goes into the list and header 7 is loaded. After the loop, header 7 is added, giving two
      ' entries.
      With Dba_D61.Tables(0)
        '値セット
        SetToStructHd(.Rows(0), prdHd)
        ' The grouping relies on rows with the same DATA_NO being adjacent. The default ORDER BY
        ' ensures this. A custom OrderBy that splits them produces the same DATA_NO in more than
        ' one list entry.
        For i As Integer = 0 To .Rows.Count - 1
          'ヘッダが変わった時点でリストへ追加
          If CType(.Rows(i)("DATA_NO"), Integer) <> prdHd.DATA_NO Then
            'リストにワークセットクラスを追加
            PO_DataList.Add(prdHd)
            ' Reloads the working header from the first row of the new DATA_NO, before that row's
            ' body line is added below.
            SetToStructHd(.Rows(i), prdHd)
          End If

          '値セット(BD)
          If PI_GetHdOnly = False Then SetToStructBd(.Rows(i), prdHd, Nothing)
        Next
        ' The last header is added after the loop, because no later row with a different DATA_NO
        ' triggers its Add.
        PO_DataList.Add(prdHd)
      End With

      ' Only the result DataSet needs cleanup here, since this method loads no master tables.
      GetDenpyoLst = Com01Def.RtnCode.RTN_OK
      Exit Function

    Catch ex As Exception
      Dim st As New System.Diagnostics.StackTrace()               ' 現在のスタック情報を取得
      Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)    ' ひとつ上のコールもとの情報
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
    Finally
      Try
        If Dba_D61 IsNot Nothing Then
          Dba_D61.Dispose()
          Dba_D61 = Nothing
        End If
      Catch ex As Exception
      End Try
    End Try
error_exit:
  End Function

#End Region

#Region "Sql生成"
  ''' <summary>
  ''' 読込み用Sql生成
  ''' </summary>
  Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
    ' The column list, FROM joins and ORDER BY must agree on PI_GetHdOnly. The PB, R33 and D22_G
    ' aliases exist only when body rows are requested, so referencing them in headers-only mode
    ' breaks the SQL.
    Dim sbSql As New StringBuilder()
    sbSql.Length = 0
    sbSql.AppendLine("SELECT ")
    sbSql.AppendLine(" PH.KAISYA_CD, ")
    sbSql.AppendLine(" PH.DATA_NO, ")
    sbSql.AppendLine(" PH.SETL_YMD, ")
    sbSql.AppendLine(" PH.MON_SIMYMD, ")
    sbSql.AppendLine(" PH.DEN_YMD, ")
    sbSql.AppendLine(" PH.DEN_NO, ")
    sbSql.AppendLine(" PH.JDATA_NO, ")
    sbSql.AppendLine(" PH.JYU_NO, ")
    sbSql.AppendLine(" PH.JMEI_SEQ, ")
    sbSql.AppendLine(" PH.TAN_CD, ")
    sbSql.AppendLine(" PH.BUKA_CD, ")
    sbSql.AppendLine(" PH.JIGYOU_CD, ")
    '↓↓↓ #5787 20171221
    sbSql.AppendLine(" PH.KANSEIHIN_CD, ")
    ' Header dimensions and lot fields get the Hd_ prefix so they do not clash with the body's
    ' LOT_RENBAN, LOT_NO and similar columns in the same row.
    sbSql.AppendLine(" PH.SUNPOU_1 AS Hd_SUNPOU_1, ")
    sbSql.AppendLine(" PH.SUNPOU_2 AS Hd_SUNPOU_2, ")
    sbSql.AppendLine(" PH.SUNPOU_3 AS Hd_SUNPOU_3, ")
    sbSql.AppendLine(" PH.SUNPOU_4 AS Hd_SUNPOU_4, ")
    sbSql.AppendLine(" PH.LOT_RENBAN AS Hd_LOT_RENBAN, ")
    sbSql.AppendLine(" PH.LOT_NO AS Hd_LOT_NO, ")
    '↑↑↑ #5787 20171221
    sbSql.AppendLine(" PH.SOUKO_CD, ")
    sbSql.AppendLine(" PH.TANI_JUR, ")
    sbSql.AppendLine(" PH.INSU, ")
    sbSql.AppendLine(" PH.JUR, ")
    '2019.12.09 課題No.73：フォーム作製-数値を２度押下した時のロジックの修正　-Start-"
    sbSql.AppendLine(" PH.SUR_TANKA, ")
    sbSql.AppendLine(" PH.JUR_TANKA, ")
    '2019.12.09 課題No.73：フォーム作製-数値を２度押下した時のロジックの修正　-End-"
    sbSql.AppendLine(" KIN, ")
    sbSql.AppendLine(" PH.PRD_STATE, ")
    sbSql.AppendLine(" PH.YOTEI_YMD, ")
    sbSql.AppendLine(" PH.START_YMD, ")
    sbSql.AppendLine(" PH.END_YMD, ")
    sbSql.AppendLine(" PH.MEMO, ")
    sbSql.AppendLine(" PH.CHECK_FL, ")
    sbSql.AppendLine(" PH.DEN_FL, ")
    sbSql.AppendLine(" PH.LINE_CNT, ")
    '2013.03.xx INSERT START
    sbSql.AppendLine(" PH.MNT_PG_ID, ") 'メンテナンス Programe Id
    sbSql.AppendLine(" PH.MNT_PC_NM, ") 'メンテナンス PC名
    sbSql.AppendLine(" PH.TRK_YMD, ") '登録/更新年月日
    sbSql.AppendLine(" PH.MNT_YMD, ") '最終メンテナンス年月日
    sbSql.AppendLine(" PH.CHG_YMD, ") '最終変更年月日
    sbSql.AppendLine(" PH.INPMAN, ") '入力者
    sbSql.AppendLine(" PH.CNTER, ") 'カウンタ
    '2013.03.xx INSERT END

    '↓↓↓ #5787,#6622 20171224
    If PI_GetHdOnly = False Then
      ' Body-only columns make each result row one line of D62_PRD_BD, with the header columns
      ' repeated on every line.
      sbSql.AppendLine(" PB.MEI_SEQ, ")
      sbSql.AppendLine(" PB.LINE_NO, ")
      sbSql.AppendLine(" PB.K_SOUKO_CD, ")
      sbSql.AppendLine(" PB.Z_SOUKO_CD, ")
      sbSql.AppendLine(" PB.N_SOUKO_CD, ")
      sbSql.AppendLine(" PB.HIN_CD, ")
      '↓↓↓ #5787 20171226
      sbSql.AppendLine(" PB.K_SUNPOU_1, ")
      sbSql.AppendLine(" PB.K_SUNPOU_2, ")
      sbSql.AppendLine(" PB.K_SUNPOU_3, ")
      sbSql.AppendLine(" PB.K_SUNPOU_4, ")
      sbSql.AppendLine(" PB.Z_SUNPOU_1, ")
      sbSql.AppendLine(" PB.Z_SUNPOU_2, ")
      sbSql.AppendLine(" PB.Z_SUNPOU_3, ")
      sbSql.AppendLine(" PB.Z_SUNPOU_4, ")
      sbSql.AppendLine(" PB.N_SUNPOU_1, ")
      sbSql.AppendLine(" PB.N_SUNPOU_2, ")
      sbSql.AppendLine(" PB.N_SUNPOU_3, ")
      sbSql.AppendLine(" PB.N_SUNPOU_4, ")
      '↑↑↑ #5787 20171226
      sbSql.AppendLine(" PB.K_TANI_JUR, ")
      sbSql.AppendLine(" PB.Z_TANI_JUR, ")
      sbSql.AppendLine(" PB.N_TANI_JUR, ")
      sbSql.AppendLine(" PB.LOT_RENBAN, ")
      sbSql.AppendLine(" PB.LOT_NO, ")

      sbSql.AppendLine(" PB.HIN_NM1, ")
      '↓↓↓ #5787 20171226
      sbSql.AppendLine(" PB.KIKAKU, ")
      '↑↑↑ #5787 20171226
      '↑↑↑ #6622 20171224
      sbSql.AppendLine(" PB.K_KOUSEI_INSU, ")
      sbSql.AppendLine(" PB.K_INSU, ")
      sbSql.AppendLine(" PB.Z_INSU, ")
      sbSql.AppendLine(" PB.N_INSU, ")
      sbSql.AppendLine(" PB.K_JUR, ")
      sbSql.AppendLine(" PB.Z_JUR, ")
      sbSql.AppendLine(" PB.N_JUR, ")
      sbSql.AppendLine(" PB.TANI_NM, ")
      sbSql.AppendLine(" PB.K_G_TANKA_KBN, ")
      sbSql.AppendLine(" PB.Z_G_TANKA_KBN, ")
      sbSql.AppendLine(" PB.N_G_TANKA_KBN, ")
      '2015.03.xx INSERT START
      sbSql.AppendLine(" PB.K_TANKA, ")
      sbSql.AppendLine(" PB.Z_TANKA, ")
      sbSql.AppendLine(" PB.N_TANKA, ")
      '2015.03.xx INSERT END

      sbSql.AppendLine(" PB.K_KIN, ")
      sbSql.AppendLine(" PB.Z_KIN, ")
      sbSql.AppendLine(" PB.N_KIN, ")
      sbSql.AppendLine(" PB.BIKOU, ")
      sbSql.AppendLine(" PB.SIRSK_CD, ")

      sbSql.AppendLine(" PB.CHECK_MK, ")

      sbSql.AppendLine(" PB.HIN_SYU_CD, ")

      '2013.03.xx INSERT START
      sbSql.AppendLine(" PB.HDATA_NO, ") '発注データ№
      sbSql.AppendLine(" PB.HTU_NO, ") '発注№
      '2013.03.xx INSERT END

      '2013.04.xx INSERT START
      sbSql.AppendLine(" PB.TRK_YMD AS Bd_TRK_YMD, ") '登録/更新年月日
      sbSql.AppendLine(" PB.MNT_YMD AS Bd_MNT_YMD, ") '最終メンテナンス年月日
      sbSql.AppendLine(" PB.CHG_YMD AS Bd_CHG_YMD, ") '最終変更年月日
      sbSql.AppendLine(" PB.INPMAN AS Bd_INPMAN, ") '入力者
      sbSql.AppendLine(" PB.CNTER AS Bd_CNTER, ") 'カウンタ
      '2013.04.xx INSERT END


      '↓↓↓ #5787 20171226
      sbSql.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA, 0) AS LOT_SUR_GENTANKA, ")
      sbSql.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA, 0) AS LOT_JUR_GENTANKA, ")
      sbSql.AppendLine(" ISNULL(D22_G.RelayHtuMeiCnt, 0) AS RelayHtuMeiCnt, ")
      '↑↑↑ #5787 20171226

    End If
    '↑↑↑ #5787,#6622 20171224

    sbSql.AppendLine(" ISNULL(JH.CNTER, '') AS CNTER_Jyu, ")
    '2016.05.xx INSERT START
    sbSql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ") '担当名)
    sbSql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ") '事業所名)
    '2016.05.xx INSERT END
    '#5199 add start
    sbSql.AppendLine(" ISNULL(M52_Hd.HIN_NM, '') AS KANSEIHIN_NM1, ")
    sbSql.AppendLine(" ISNULL(M52_Hd.HIN_NM2, '') AS KANSEIHIN_NM2, ")
    '#5199 add end
    '#5782 add start
    sbSql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM, ")
    sbSql.AppendLine(" ISNULL(M50_Hd.SOUKO_RM, '') AS Hd_SOUKO_RM, ")
    '#5782 add end

    '#7024 add start
    sbSql.AppendLine(" ISNULL(LOT_CNT.KanseihinLotCnt, 0) AS KanseihinLotCnt ")
    '#7024 add end

    sbSql.AppendLine(" FROM ")
    sbSql.AppendLine(" D61_PRD_HD AS PH ")

    '↓↓↓ #5787 20171226
    If PI_GetHdOnly = False Then
      ' The INNER JOIN keeps only headers that have at least one body line for the company.
      ' Headers-only mode has no such join and returns one row per header.
      sbSql.AppendLine(" INNER JOIN D62_PRD_BD AS PB ON ")
      sbSql.AppendLine("   PB.DATA_NO = PH.DATA_NO AND ")
      sbSql.AppendLine("   PB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
      sbSql.AppendLine(" LEFT JOIN 　")
      sbSql.AppendLine(" (　")
      ' Only lots with a non-blank LOT_IN_YMD and a non-zero LOT_RENBAN supply unit costs. Other
      ' body lines get 0 through the ISNULL above.
      sbSql.AppendLine(" SELECT LOT_RENBAN,LOT_SUR_GENTANKA,LOT_JUR_GENTANKA FROM R33_LOT　")
      sbSql.AppendLine(" WHERE LOT_IN_YMD <> '' AND LOT_RENBAN <> 0 AND KAISYA_CD='" & FK01.gstrKaiCd & "'　")
      sbSql.AppendLine(" ) AS R33 ON 　")
      sbSql.AppendLine(" R33.LOT_RENBAN = PB.LOT_RENBAN　")
      sbSql.AppendLine(" LEFT JOIN ")
      sbSql.AppendLine("  (")
      sbSql.AppendLine()
      sbSql.AppendLine("--- 発注ボディ_集計 ")
      sbSql.AppendLine("SELECT ")
      sbSql.AppendLine(" D62.KAISYA_CD, D62.DATA_NO, D62.MEI_SEQ, ")
      ' Counts, per body line (company, DATA_NO, MEI_SEQ), the D22_HTU_BD rows whose PDATA_NO and
      ' PMEI_SEQ point back at it.
      sbSql.AppendLine(" COUNT(D22.HMEI_SEQ) AS RelayHtuMeiCnt ")
      sbSql.AppendLine("FROM ")
      sbSql.AppendLine(" D61_PRD_HD AS D61 ")
      sbSql.AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
      sbSql.AppendLine("  (D61.KAISYA_CD = D62.KAISYA_CD AND ")
      sbSql.AppendLine("   D61.DATA_NO = D62.DATA_NO) ")
      sbSql.AppendLine(" INNER JOIN D22_HTU_BD AS D22 ON ")
      sbSql.AppendLine("  (D62.KAISYA_CD = D22.KAISYA_CD AND ")
      sbSql.AppendLine("   D62.DATA_NO = D22.PDATA_NO AND ")
      sbSql.AppendLine("   D62.MEI_SEQ = D22.PMEI_SEQ) ")
      sbSql.AppendLine("WHERE ")
      ' Repeats the main DATA_NO bounds inside the subquery so the count covers only the requested
      ' range. A bound of 0 adds no condition. Each condition ends in AND, and the company
      ' condition that follows closes the expression.
      If m_Joken.DataNo_Fr <> 0 Then
        sbSql.AppendLine(" D61.DATA_NO >= " & CStr(m_Joken.DataNo_Fr) & " AND ")
      End If
      If m_Joken.DataNo_To <> 0 Then
        sbSql.AppendLine(" D61.DATA_NO <= " & CStr(m_Joken.DataNo_To) & " AND ")
      End If
      sbSql.AppendLine(" D61.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
      sbSql.AppendLine("GROUP BY ")
      sbSql.AppendLine(" D62.KAISYA_CD, D62.DATA_NO, D62.MEI_SEQ ")
      sbSql.AppendLine()
      sbSql.AppendLine("  ) AS D22_G ON ")
      sbSql.AppendLine("  (PB.KAISYA_CD = D22_G.KAISYA_CD AND ")
      sbSql.AppendLine("   PB.DATA_NO = D22_G.DATA_NO AND ")
      sbSql.AppendLine("   PB.MEI_SEQ = D22_G.MEI_SEQ) ")
      '↑↑↑ #5787 20171226
    End If

    sbSql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
    sbSql.AppendLine("   JH.JDATA_NO = PH.JDATA_NO AND ")
    sbSql.AppendLine("   JH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    sbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
    sbSql.AppendLine("   TN.TAN_CD = PH.TAN_CD AND ")
    sbSql.AppendLine("   TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    sbSql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
    sbSql.AppendLine("   JG.JIGYOU_CD = PH.JIGYOU_CD AND ")
    sbSql.AppendLine("   JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


    '#5782 add start
    sbSql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
    sbSql.AppendLine("   M29_INP.TAN_CD = PH.INPMAN AND ")
    sbSql.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


    sbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50_Hd ON ")
    sbSql.AppendLine("   M50_Hd.SOUKO_CD = PH.SOUKO_CD AND ")
    sbSql.AppendLine("   M50_Hd.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    '#5782 add end

    '#5199 add start
    sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52_Hd ON ")
    sbSql.AppendLine("   M52_Hd.HIN_CD = PH.KANSEIHIN_CD AND ")
    sbSql.AppendLine("   M52_Hd.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
    '#5199 add end

    '#7024 add start
    sbSql.AppendLine("--完成品LOT引当件数集計 ")
    sbSql.AppendLine("   LEFT JOIN ")
    sbSql.AppendLine("   ( ")
    ' Counts R31_SOUKO_HIN rows per LOT_RENBAN for the lots of production headers within the
    ' DATA_NO range. The result is joined to each header by its LOT_RENBAN, with 0 when there is
    ' no match.
    sbSql.AppendLine("   SELECT R31.LOT_RENBAN,COUNT(R31.LOT_RENBAN)  AS KanseihinLotCnt  ")
    sbSql.AppendLine("   FROM  ")
    sbSql.AppendLine("   R31_SOUKO_HIN AS R31  ")
    '#7362 mod start
    sbSql.AppendLine("   LEFT JOIN D61_PRD_HD AS D61 ON ")
    '#7362 mod end
    sbSql.AppendLine("   D61.LOT_RENBAN = R31.LOT_RENBAN AND  ")
    sbSql.AppendLine("   D61.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

    '#7362 mod start
    sbSql.AppendLine("   LEFT JOIN R33_LOT AS R33 ON ")
    sbSql.AppendLine("   R33.LOT_RENBAN = D61.LOT_RENBAN AND  ")
    sbSql.AppendLine("   R33.DEN_BNR_CD = 'A' AND  ")
    sbSql.AppendLine("   R33.DATA_NO = D61.DATA_NO AND  ")
    sbSql.AppendLine("   R33.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
    '#7362 mod end

    sbSql.AppendLine("   WHERE ")
    '#3988 add start
    If m_Joken.DataNo_Fr <> 0 Then
      ' Same bounds logic as the main WHERE: a non-zero value adds a condition ending in AND,
      ' closed by the company clause below.
      sbSql.AppendLine(" D61.DATA_NO >= " & CStr(m_Joken.DataNo_Fr) & " AND ")
    End If
    If m_Joken.DataNo_To <> 0 Then
      sbSql.AppendLine(" D61.DATA_NO <= " & CStr(m_Joken.DataNo_To) & " AND ")
    End If
    '#3988 add end
    sbSql.AppendLine("   D61.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND  ")
    ' Rows with LOT_RENBAN 0 are never counted, and each counted R31 row must carry the same lot
    ' number as a production header.
    sbSql.AppendLine("   (R31.LOT_RENBAN <> 0 AND R31.LOT_RENBAN = D61.LOT_RENBAN) AND  ")
    '#7078
    sbSql.AppendLine("   NOT (R31.DENKU_CD = 'A13' AND R31.DATA_NO=" & CStr(m_Joken.DataNo_Fr) & ") AND ")
    sbSql.AppendLine("   R31.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
    sbSql.AppendLine("   GROUP BY  ")
    sbSql.AppendLine("   R31.LOT_RENBAN ")
    sbSql.AppendLine("   ) AS LOT_CNT ON  ")
    sbSql.AppendLine("   LOT_CNT.LOT_RENBAN = PH.LOT_RENBAN ")
    '#7024 add end


    'Where条件
    sbSql.AppendLine(" WHERE ")
    ' Each active condition is appended with a trailing AND. For example, DataNo_Fr 100 and TanCd
    ' "T1" give PH.DATA_NO >= 100 AND PH.TAN_CD = 'T1' AND, followed by the company clause. Zero
    ' or empty values add nothing.
    With m_Joken
      If .DataNo_Fr <> 0 Then
        'データNo(FROM)
        sbSql.AppendLine(" PH.DATA_NO >= " & CStr(.DataNo_Fr) & " AND ")
      End If

      If .DataNo_To <> 0 Then
        'データNo(TO)
        sbSql.AppendLine(" PH.DATA_NO <= " & CStr(.DataNo_To) & " AND ")
      End If

      If .DenNo_Fr <> "" Then
        '納品書№(FROM)
        If IsNumeric(.DenNo_Fr) = True Then
          ' A numeric slip number is compared as a number. For example, "007" becomes 7. Text that
          ' is not numeric is compared as a quoted string, with single quotes doubled. A numeric
          ' value outside Integer range makes CInt throw.
          sbSql.AppendLine(" PH.DEN_NO >= " & CStr(CInt(.DenNo_Fr)) & " AND ")
        Else
          sbSql.AppendLine(" PH.DEN_NO >= '" & .DenNo_Fr.Replace("'", "''") & "' AND ")
        End If
      End If

      If .DenNo_To <> "" Then
        '納品書№(TO)
        If IsNumeric(.DenNo_To) = True Then
          sbSql.AppendLine(" PH.DEN_NO <= " & CStr(CInt(.DenNo_To)) & " AND ")
        Else
          sbSql.AppendLine(" PH.DEN_NO <= '" & .DenNo_To.Replace("'", "''") & "' AND ")
        End If
      End If

      If .JDataNo_Fr <> 0 Then
        '受注データNo(FROM)
        sbSql.AppendLine(" PH.JDATA_NO >= " & CStr(.JDataNo_Fr) & " AND ")
      End If

      If .JDataNo_To <> 0 Then
        '受注データNo(TO)
        sbSql.AppendLine(" PH.JDATA_NO <> 0 AND ")
        sbSql.AppendLine(" PH.JDATA_NO <= " & CStr(.JDataNo_To) & " AND ")
      End If

      If .TanCd <> "" Then
        '担当者コード
        sbSql.AppendLine(" PH.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
      End If

      ' Dates are compared as quoted strings, so they must use the same text format as the stored
      ' column for the range to work.
      If .DenYmd_Fr <> "" Then
        '伝票日付(FROM)
        sbSql.AppendLine(" PH.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
      End If

      If .DenYmd_To <> "" Then
        '伝票日付(TO)
        sbSql.AppendLine(" PH.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
      End If

      If .Inpman <> "" Then
        '入力者
        sbSql.AppendLine(" PH.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
      End If

      If .Trk_Ymd_Fr <> "" Then
        '登録年月日(FROM)
        sbSql.AppendLine(" PH.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
      End If

      If .Trk_Ymd_To <> "" Then
        '登録年月日(TO)
        sbSql.AppendLine(" PH.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
      End If
    End With

    ' The company condition always comes last and has no trailing AND, which closes every
    ' conditional clause appended above.
    sbSql.AppendLine(" PH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    'Order条件
    sbSql.AppendLine(" ORDER BY ")
    With m_Joken
      ' The default order sorts by DATA_NO, then LINE_NO when body rows are present, which keeps
      ' each header's lines together and in line order for GetDenpyoLst.
      If .OrderBy = "" Then
        sbSql.AppendLine(" PH.DATA_NO ASC ")
        '↓↓↓ #5787,#6622 20171224
        If PI_GetHdOnly = False Then
          sbSql.AppendLine(" , PB.LINE_NO ASC ")
        End If
        '↑↑↑ #5787,#6622 20171224
      Else
        ' A custom OrderBy is inserted as raw SQL text. It may only reference columns or aliases
        ' that exist in the chosen mode.
        sbSql.AppendLine(" " & .OrderBy & " ")
      End If
    End With

    Return sbSql.ToString()

  End Function
#End Region


  ''' <summary>
  ''' Search conditions read by MakeSqlRead. GetOneDenpyo overwrites them, while GetDenpyoLst uses
  ''' them as the caller set them.
  ''' </summary>
  Public m_Joken As gtypSearch

End Class
