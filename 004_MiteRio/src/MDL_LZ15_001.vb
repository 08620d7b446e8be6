Option Explicit On
Option Strict On

''' <summary>
''' Builds and runs the SQL for the lot trace screens. Every table is filtered on company gstrKaiCd.
''' Results come back through ByRef parameters, with 0 for success, 15 for no rows in most lookups,
''' and -255 for failure or cancel.
''' </summary>
Module MDL_LZ15_001
    ''' <summary>
    ''' Holds the final sales rows while FncGetSqlTraceFE runs, and is Nothing outside that call.
    ''' </summary>
    Private m_dtUri As DataTable
    Public m_JokenSql As New System.Text.StringBuilder


    ''' <summary>
    '''生産明細取得処理
    ''' </summary>
    ''' <param name="PI_DataNo">IN:伝票番号</param>
    ''' <param name="PO_ds">OUT:生産明細データセット</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncGetSqlPrdMeisai(ByVal PI_DataNo As Integer, _
                                         ByRef PO_ds As DataSet, _
                                         ByRef PO_ErrMsg As String) _
                                    As Integer

        ' -255 is what comes back on failure and on cancel.
        Dim iRtn As Integer = -255
        ' Each function builds its SQL text in a fresh builder, so nothing carries over from one
        ' call to the next.
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err

        ' Any exception inside the Try leaves iRtn at -255 and fills PO_ErrMsg in the Catch, so
        ' callers only need to check the return value.
        Try

            ' The message is cleared first, so a call that returns 0 hands back an empty string.
            PO_ErrMsg = ""
            sql.Length = 0

            ' Column names follow the rows of FncGetSqlTraceF. Production is fixed as class 'A'
            ' with denku 'A11', and the columns that do not apply are filled with 0 or ''.
            sql.AppendLine("SELECT  ")
            ' The result gets the same column names as the R31 rows of the trace queries, so a
            ' screen can read both kinds of row with the same column names.
            sql.AppendLine("PB.DATA_NO, ")                             'ﾃﾞｰﾀNO
            sql.AppendLine("'A' AS DEN_BNR_CD, ")                      '伝票分類
            sql.AppendLine("PB.LOT_RENBAN, ")                          'LOT連番
            sql.AppendLine("PB.LOT_NO, ")                              'LOTNo
            ' The production start date is renamed INOUT_YMD, so production rows sort and display
            ' with the trace rows' in/out date.
            sql.AppendLine("PH.START_YMD AS INOUT_YMD, ")                      '入出庫日付
            sql.AppendLine("'生産' AS DEN_BNR_NM, ")
            sql.AppendLine("PH.DEN_NO, ")                              '伝票ナンバー
            sql.AppendLine("PB.LINE_NO, ")                              '行No
            ' The Z_ body columns are renamed to the plain names used by the trace queries:
            ' Z_SOUKO_CD becomes SOUKO_CD, Z_INSU becomes SUR, and so on.
            sql.AppendLine("PB.Z_SOUKO_CD AS SOUKO_CD, ")                            '倉庫CD
            sql.AppendLine("'A11' AS DENKU_CD, ")
            sql.AppendLine("DK.DENKU_RM, ")                            '伝区略称
            ' A production body row has no finished-product lot of its own here, so the column is
            ' a constant 0.
            sql.AppendLine("0 AS KANSEI_LOT_RENBAN, ")     '完成品LOT連番
            ' ISNULL gives '' when the warehouse code has no M50 row, so the screen never sees
            ' NULL here.
            sql.AppendLine("ISNULL(SO.SOUKO_RM,'') AS SOUKO_RM, ")                     '倉庫名
            ' Under SQL Server's default settings, a NULL in either HIN_NM1 or KIKAKU makes the
            ' whole NM NULL.
            sql.AppendLine("PB.HIN_NM1 + PB.KIKAKU AS NM, ")               '品名 + 規格
            sql.AppendLine("PB.Z_SUNPOU_1 AS SUNPOU_1, ")                              '寸法1
            sql.AppendLine("PB.Z_SUNPOU_2 AS SUNPOU_2, ")                              '寸法2
            sql.AppendLine("PB.Z_SUNPOU_3 AS SUNPOU_3, ")                              '寸法3
            sql.AppendLine("PB.Z_SUNPOU_4 AS SUNPOU_4, ")                              '寸法4
            sql.AppendLine("PB.Z_INSU AS SUR, ")                               '数量
            sql.AppendLine("PB.Z_JUR AS JUR, ")                                '重量
            ' The cost unit class is copied unchanged from the body, with no default for NULL.
            sql.AppendLine("PB.Z_G_TANKA_KBN AS G_TANKA_KBN, ")
            sql.AppendLine("PB.Z_TANKA AS GENTANKA, ")                                '原単価
            sql.AppendLine("'' AS TANKA_KBN, ")                            '単価区分
            sql.AppendLine("0 AS TANKA, ")                              '単価
            sql.AppendLine("'' AS MILL_NO, ")                             'ﾐﾙNO
            sql.AppendLine("PB.BIKOU  ")                               'BIKOU

            ' The production body is the driving table. Every body line that passes the WHERE
            ' clause is returned, because all the joins below are LEFT joins.
            sql.AppendLine("FROM D62_PRD_BD AS PB ")

            ' The header is a LEFT join, so a body without a header still comes back, with NULL
            ' date and slip number.
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS PH ON  ")
            sql.AppendLine("PH.DATA_NO = PB.DATA_NO AND  ")
            ' The company code is added to each ON clause as well as to the WHERE, so no joined
            ' row can come from another company.
            sql.AppendLine("PH.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("LEFT JOIN C06_DENKU AS DK ON ")
            ' The denku join uses the fixed code 'A11', not a body column, so every row gets the
            ' same DENKU_RM. That value is NULL when the code is missing, because it is not
            ' wrapped in ISNULL.
            sql.AppendLine("DK.DENKU_CD = 'A11' AND  ")
            sql.AppendLine("DK.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("LEFT JOIN M50_SOUKO AS SO ON ")
            ' The warehouse is looked up from the body's Z_SOUKO_CD, the same value returned as
            ' SOUKO_CD.
            sql.AppendLine("SO.SOUKO_CD = PB.Z_SOUKO_CD AND ")
            sql.AppendLine("SO.KAISYA_CD = '" & gstrKaiCd & "' ")


            sql.AppendLine("WHERE  ")
            ' PI_DataNo is an Integer turned into text with CStr, so it needs no quotes and cannot
            ' break the statement.
            sql.AppendLine("PB.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine("PB.KAISYA_CD = '" & gstrKaiCd & "'  ")
            sql.AppendLine("ORDER BY  ")
            ' LINE_NO can only mean the body's line number, since it is the only LINE_NO in the
            ' select list. Lines come back in slip-line order.
            sql.AppendLine("LINE_NO ")

            ' The result code decides the outcome below: Ok goes on, Inv (no rows) returns 15, and
            ' Err returns -255 with a message.
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "")

            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    ' The no-rows case sets a message but returns 15, not -255, so callers can
                    ' tell an empty result from a failure.
                    PO_ErrMsg = "対象のﾃﾞｰﾀはありません"
                    Return 15
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "生産明細のデータ取得に失敗しました"
                    ' iRtn still holds its initial -255 here.
                    Return iRtn
            End Select

            'プログレス
            m_frmSyori.CountUp(1)
            ' DoEvents lets the progress form handle a click on its cancel button between steps.
            ' On cancel -255 is returned with the message, and PO_ds keeps the rows already read.
            Application.DoEvents()
            ' The cancel flag is read only after DoEvents has let the progress form process input.
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Return iRtn
            End If

            ' 0 is set only after the query has succeeded and no cancel was seen.
            iRtn = 0

        Catch ex As Exception

            ' GetFrame(0) is the current method, so the message names this module's type and the
            ' method that failed.
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, then the declaring type and the
            ' method name, each on its own line.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name
        End Try

        ' Every path that does not return early ends here, with 0 on success or -255 after an
        ' exception.
        Return iRtn

    End Function

    ''' <summary>
    ''' トレースフォワード取得処理
    ''' </summary>
    ''' <param name="PO_ds">OUT:トレースフォワードデータセット</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncGetSqlTraceF(ByRef PO_ds As DataSet, _
                                    ByRef PO_ErrMsg As String) _
                             As Integer

        ' As in the other lookups, -255 stays the result unless the query succeeds and is not
        ' cancelled.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""
            sql.Length = 0

            ' The R31 selection is wrapped as derived table A. The outer query can then join
            ' purchase data to the already filtered rows and apply the supplier and period filters
            ' to it.
            sql.AppendLine("SELECT A.* FROM(  ")
            sql.AppendLine("SELECT  ")
            ' The company code is selected so the outer WHERE can test A.KAISYA_CD.
            sql.AppendLine("R31.KAISYA_CD, ")                                               '会社CD
            sql.AppendLine("R31.DATA_NO, ")                                                 'データNO
            sql.AppendLine("R31.MEI_SEQ, ")
            sql.AppendLine("R31.DENKU_CD, ")                                                '伝区コード
            sql.AppendLine("R31.LOT_NO, ")                                                  'LOTＮＯ
            sql.AppendLine("R31.LOT_RENBAN, ")                                              'LOT連番
            sql.AppendLine("R31.SOUKO_CD, ")                                                '倉庫CD
            ' For production rows the finished-product lot is the LOT_RENBAN of the production
            ' header reached through the body (D62 then D61). Every other class gets 0.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                                          '完成品LOT連番
            sql.AppendLine("WHEN 'A' THEN ISNULL(D61.LOT_RENBAN,0)  ")
            sql.AppendLine("ELSE 0 END AS KANSEI_LOT_RENBAN, ")
            sql.AppendLine("R31.INOUT_YMD, ")                                               '入出庫日付
            sql.AppendLine("R31.DEN_BNR_CD, ")                                              '伝票分類コード
            ' Any class code outside the six listed gives an empty class name rather than NULL.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                                          '伝票分類名
            sql.AppendLine("WHEN '1' THEN '仕入' ")
            sql.AppendLine("WHEN '5' THEN '売上' ")
            sql.AppendLine("WHEN '7' THEN '入出庫' ")
            sql.AppendLine("WHEN 'D' THEN '切断' ")
            sql.AppendLine("WHEN 'K' THEN '加工' ")
            sql.AppendLine("WHEN 'A' THEN '生産' ")
            sql.AppendLine("ELSE '' END AS DEN_BNR_NM, ")
            sql.AppendLine("ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")                                        '伝区略ＣＤ
            ' The slip number comes from the header table that matches the row's class. For
            ' example, a class '7' row takes D41.DEN_NO, and all other headers are NULL for it.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '伝票ＮＯ
            sql.AppendLine("WHEN '1' THEN ISNULL(D31.DEN_NO,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D11.DEN_NO,'')  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D41.DEN_NO,'')  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.DEN_NO,'')  ")
            sql.AppendLine("WHEN 'K' THEN ISNULL(D65.DEN_NO,'')  ")
            ' A13 rows reach the production header through their own LOT_RENBAN (D61_K) rather
            ' than through the production body. They show the finished product's slip, and its
            ' name on the NM line below.
            sql.AppendLine("WHEN 'A' THEN CASE R31.DENKU_CD WHEN 'A13' THEN ISNULL(D61_K.DEN_NO,'') ELSE ISNULL(D61.DEN_NO,'') END  ")
            sql.AppendLine("ELSE '' END AS DEN_NO, ")
            ' For processing rows, denku K12 takes the material table's MEI_SEQ as its line
            ' number, and every other K denku takes the processing body's LINE_NO.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '行No
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.LINE_NO,0)  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.LINE_NO,0)  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.LINE_NO,0)  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.LINE_NO,0)  ")
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.MEI_SEQ,'') ELSE ISNULL(D67.LINE_NO,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.LINE_NO,0)  ")
            sql.AppendLine("ELSE 0 END AS LINE_NO, ")
            sql.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")                                        '倉庫名
            ' Although the column is named NM, as in FncGetSqlPrdMeisai, here it carries the
            ' partner: the supplier for purchases, the customer for sales, the processing supplier
            ' for K rows, nothing for '7' and 'D', and the finished item with its lot for
            ' production rows.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '取引先
            sql.AppendLine("WHEN '1' THEN ISNULL(M42.SIRSK_RM,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(M32.TOKSK_RM,'')  ")
            sql.AppendLine("WHEN '7' THEN ''  ")
            sql.AppendLine("WHEN 'D' THEN ''  ")
            sql.AppendLine("WHEN 'K' THEN ISNULL(M42_K.SIRSK_RM,'')  ")
            ' Example: HIN_RM 'BAR' and a header LOT_NO of ' L01 ' give 'BAR(L01)'. A missing item
            ' name still gives '(L01)', because each part is wrapped in ISNULL separately.
            sql.AppendLine("WHEN 'A' THEN CASE R31.DENKU_CD WHEN 'A13' THEN ISNULL(M52_KANSEI_2.HIN_RM,'')+'('+ISNULL(LTRIM(RTRIM(D61_K.LOT_NO)),'') +')' ELSE ISNULL(M52_KANSEI.HIN_RM,'')+'('+ISNULL(LTRIM(RTRIM(D61.LOT_NO)),'') +')' END  ")
            sql.AppendLine("ELSE '' END AS NM, ")                                  '品名
            ' Dimensions, quantity and weight are taken from R31 for every class, not from the
            ' slip tables.
            sql.AppendLine("R31.SUNPOU_1, ")                                                    '寸法1
            sql.AppendLine("R31.SUNPOU_2, ")                                                    '寸法2
            sql.AppendLine("R31.SUNPOU_3, ")                                                    '寸法3
            sql.AppendLine("R31.SUNPOU_4, ")                                                    '寸法4
            sql.AppendLine("R31.SUR, ")                                                         '数量
            sql.AppendLine("R31.JUR, ")                                                         '重量
            sql.AppendLine("R31.G_TANKA_KBN, ")
            ' The cost unit price comes from the class's own table. Purchases and transfers use
            ' their TANKA, while sales, cuts and processing use GENTANKA.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '原単価
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.TANKA,0)  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.GENTANKA,0)  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.TANKA,0)  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.GENTANKA,0)  ")
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.GENTANKA,'') ELSE ISNULL(D67.GENTANKA,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.Z_TANKA,0)  ")
            sql.AppendLine("ELSE 0 END AS GENTANKA, ")
            ' D12 joins only sales rows, so TANKA_KBN and TANKA are '' and 0 for every other
            ' class.
            sql.AppendLine("ISNULL(D12.TANKA_KBN,'') AS TANKA_KBN, ")                                        '単価区分
            sql.AppendLine("ISNULL(D12.TANKA,0) AS TANKA, ")                                        '単価
            ' The mill number comes from the lot record R33, which is matched on class, data
            ' number, detail sequence and lot.
            sql.AppendLine("ISNULL(R33.MILL_NO,'') AS MILL_NO, ")                                        'ﾐﾙＮｏ
            ' Remarks come from the class's own body table, in the same way as the slip fields
            ' above.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           'BIKOU
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.BIKOU,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.BIKOU,'')  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.BIKOU,'') ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.BIKOU,'') ")
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.BIKOU,'') ELSE ISNULL(D67.BIKOU,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.BIKOU,'') ")
            sql.AppendLine("ELSE '' END AS BIKOU ")

            ' R31 is the driving table. Every join is a LEFT join, so only this WHERE clause and
            ' the outer one remove rows.
            sql.AppendLine("FROM R31_SOUKO_HIN AS R31  ")

            sql.AppendLine("--◆◆仕入ﾎﾞﾃﾞｨ ")
            ' Body tables match R31 on LOT_RENBAN, DATA_NO and MEI_SEQ, which ties each R31 row to
            ' one detail line of its slip.
            sql.AppendLine("LEFT JOIN D32_SIR_BD AS D32 ON ")
            sql.AppendLine("D32.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D32.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D32.MEI_SEQ = R31.MEI_SEQ AND ")
            ' DEN_BNR_CD sits in each ON clause so a body table joins only to rows of its own
            ' class. The other classes get NULLs, which the CASE expressions turn into '' or 0.
            sql.AppendLine("R31.DEN_BNR_CD ='1' AND ")
            sql.AppendLine("D32.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆仕入ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON ")
            ' The purchase header is reached through the body's DATA_NO. When the body did not
            ' join, the header is NULL too, and so is the supplier joined from it.
            sql.AppendLine("D31.DATA_NO = D32.DATA_NO AND ")
            sql.AppendLine("D31.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆売上ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D12_URI_BD AS D12 ON ")
            sql.AppendLine("D12.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D12.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D12.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='5' AND ")
            sql.AppendLine("D12.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆売上ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            ' The sales header hangs off D12 in the same way, and the customer master M32 hangs
            ' off this header.
            sql.AppendLine("D11.DATA_NO = D12.DATA_NO AND ")
            sql.AppendLine("D11.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆入出庫ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS D42 ON ")
            sql.AppendLine("D42.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D42.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D42.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='7' AND ")
            sql.AppendLine("D42.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆入出庫ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D41_NYUSYU_HD AS D41 ON ")
            sql.AppendLine("D41.DATA_NO = D42.DATA_NO AND ")
            sql.AppendLine("D41.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾎﾞﾃﾞｨ ")
            ' The production body joins only class 'A' rows. The header D61 below, and through it
            ' KANSEI_LOT_RENBAN and the finished item, depend on this join.
            sql.AppendLine("LEFT JOIN D62_PRD_BD AS D62 ON ")
            sql.AppendLine("D62.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D62.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D62.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='A' AND ")
            sql.AppendLine("D62.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61 ON ")
            ' This is the production header for ordinary production rows. Denku A13 also uses the
            ' separate D61_K join below.
            sql.AppendLine("D61.DATA_NO = D62.DATA_NO AND ")
            sql.AppendLine("D61.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾍｯﾀﾞ(完成品) ")
            ' D61_K skips the body and matches the header on R31's own DATA_NO and LOT_RENBAN, and
            ' only for denku A13.
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61_K ON  ")
            sql.AppendLine("R31.DENKU_CD = 'A13' AND  ")
            sql.AppendLine("D61_K.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D61_K.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D61_K.KAISYA_CD = '" & gstrKaiCd & "'  ")

            sql.AppendLine("--◆◆加工材料 ")
            ' Both D66 and D67 join every class 'K' row. The CASE expressions above read D66 only
            ' for denku K12 and D67 for the rest.
            sql.AppendLine("LEFT JOIN D66_KAKOU_ZI AS D66 ON ")
            sql.AppendLine("D66.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D66.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D66.MEI_SEQ = R31.MEI_SEQ AND  ")
            sql.AppendLine("R31.DEN_BNR_CD = 'K' AND  ")
            sql.AppendLine("D66.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆加工ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D67_KAKOU_BD AS D67 ON ")
            sql.AppendLine("D67.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D67.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D67.MEI_SEQ = R31.MEI_SEQ AND  ")
            sql.AppendLine("R31.DEN_BNR_CD = 'K' AND  ")
            sql.AppendLine("D67.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆加工ﾍｯﾀﾞ ")
            ' The processing header is matched on R31.DATA_NO directly, not through a body table,
            ' so a K row gets its slip number and processing supplier even when neither D66 nor
            ' D67 matched.
            sql.AppendLine("LEFT JOIN D65_KAKOU_HD AS D65 ON ")
            sql.AppendLine("R31.DEN_BNR_CD ='K' AND  ")
            sql.AppendLine("D65.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D65.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆切断 ")
            ' Cut data holds slip number, line, cost and remarks in one table, so it needs no
            ' separate header join.
            sql.AppendLine("LEFT JOIN D63_CUT AS D63 ON ")
            sql.AppendLine("D63.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D63.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D63.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='D' AND ")
            sql.AppendLine("D63.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆伝区ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN C06_DENKU AS C06 ON ")
            ' The denku master gives DENKU_RM for every class from R31's own denku code.
            sql.AppendLine("C06.DENKU_CD = R31.DENKU_CD AND  ")
            sql.AppendLine("C06.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆倉庫ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
            sql.AppendLine("M50.SOUKO_CD = R31.SOUKO_CD AND ")
            sql.AppendLine("M50.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆得意先ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON ")
            ' The customer is looked up from the sales header, so it is NULL for every non-sales
            ' row and for sales rows without a header.
            sql.AppendLine("M32.TOKSK_CD = D11.TOKSK_CD AND ")
            sql.AppendLine("M32.KAISYA_CD ='" & gstrKaiCd & "'  ")

            sql.AppendLine("--◆◆仕入先ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON ")
            ' The purchase supplier is looked up from the purchase header D31. Processing rows use
            ' the second alias M42_K below.
            sql.AppendLine("M42.SIRSK_CD =D31.SIRSK_CD AND ")
            sql.AppendLine("M42.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆仕入先ﾏｽﾀ(加工伝票加工先)")
            sql.AppendLine("LEFT JOIN M42_SIRSK AS M42_K ON ")
            ' M42_K is the same supplier master, reached through the processing header's supplier
            ' code.
            sql.AppendLine("M42_K.SIRSK_CD =D65.SIRSK_CD AND ")
            sql.AppendLine("M42_K.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆商品ﾏｽﾀ（生産完成品） ")
            sql.AppendLine("LEFT JOIN M52_HIN AS M52_KANSEI ON ")
            ' The finished item for ordinary production rows comes from D61.KANSEIHIN_CD.
            sql.AppendLine("M52_KANSEI.HIN_CD = D61.KANSEIHIN_CD AND  ")
            sql.AppendLine("M52_KANSEI.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆商品ﾏｽﾀ（生産完成品2） ")
            sql.AppendLine("LEFT JOIN M52_HIN AS M52_KANSEI_2 ON ")
            ' The finished item for denku A13 comes from D61_K, the header found through the row's
            ' own lot.
            sql.AppendLine("M52_KANSEI_2.HIN_CD = D61_K.KANSEIHIN_CD AND  ")
            sql.AppendLine("M52_KANSEI_2.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆LOT管理ﾃｰﾌﾞﾙ ")
            ' The lot record must match on all four keys plus the company, so a lot record belongs
            ' to one detail line of one slip.
            sql.AppendLine("LEFT JOIN R33_LOT AS R33 ON ")
            sql.AppendLine("R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            sql.AppendLine("R33.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            sql.AppendLine("R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            sql.AppendLine("R33.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Every optional condition below ends in AND. The fixed LOT_RENBAN/company condition
            ' closes the chain, so it must stay last.
            sql.AppendLine("WHERE ")

            ' The filters come from the shared m_Joken object. FncGetSqlTraceFE resets it through
            ' Initialize, so the values seen here depend on what ran before.
            With m_Joken
                ' A non-zero LotRenban overrides every inner filter, so item, class, warehouse,
                ' lot number and start date are ignored. The outer supplier and period filters
                ' still apply.
                If .HinCd <> "" And .LotRenban = 0 Then
                    ' Single quotes are doubled so the entered value stays inside its SQL string
                    ' literal. Every text condition below does the same.
                    sql.AppendLine("R31.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
                End If
                ' The class filter takes a single class code, for example '5' to list only sales
                ' rows.
                If .DenBnrCd <> "" And .LotRenban = 0 Then
                    sql.AppendLine("R31.DEN_BNR_CD = '" & Replace(.DenBnrCd, "'", "''") & "' AND ")
                End If
                ' The warehouse filter matches R31's warehouse code exactly.
                If .SoukoCd <> "" And .LotRenban = 0 Then
                    sql.AppendLine("R31.SOUKO_CD = '" & Replace(.SoukoCd, "'", "''") & "' AND ")
                End If
                ' The start date is checked against DEN_YMD or INOUT_YMD depending on
                ' gunyZAIKO_KJN. Only the lower bound is applied inside. The upper bound is
                ' applied only to the slip date in the outer query.
                If .LotRenban = 0 Then
                    ' The setting gunyZAIKO_KJN picks the date column. With DenYmd the slip date
                    ' is compared, and otherwise the in/out date is.
                    If gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                        If .KikanFr <> "" Then
                            sql.AppendLine("R31.DEN_YMD >= '" & Replace(.KikanFr, "'", "''") & "' AND ")
                        End If
                    Else
                        If .KikanFr <> "" Then
                            sql.AppendLine("R31.INOUT_YMD >= '" & Replace(.KikanFr, "'", "''") & "' AND ")

                        End If
                    End If
                End If
                If .LotNo <> "" And .LotRenban = 0 Then
                    ' Partial match on LOT_NO. A % or _ in the entered value also acts as a
                    ' wildcard.
                    sql.AppendLine("R31.LOT_NO LIKE '%" & Replace(.LotNo, "'", "''") & "%' AND ")
                End If
                ' The lot number is an Integer, so it is concatenated without quotes.
                If .LotRenban <> 0 Then
                    ' A given LOT_RENBAN is matched exactly.
                    sql.AppendLine("R31.LOT_RENBAN = " & .LotRenban & " AND ")
                End If
            End With
            ' Rows with LOT_RENBAN 0 are never returned, whatever the other conditions.
            sql.AppendLine("R31.LOT_RENBAN <> 0 AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' The derived table is closed here. The outer joins and filters that follow can refer
            ' only to the columns selected above, through A.
            sql.AppendLine(") AS A ")

            sql.AppendLine("--◆LOT入荷時の仕入ﾎﾞﾃﾞｨ ")
            ' The purchase body is matched on the row's own DATA_NO, MEI_SEQ and LOT_RENBAN, with
            ' no check on the row's class.
            sql.AppendLine("LEFT JOIN D32_SIR_BD AS SB_LOT ON ")
            ' A purchase body matches only when A's DATA_NO, MEI_SEQ and LOT_RENBAN point to a
            ' purchase line. In practice that means class '1' rows.
            sql.AppendLine("SB_LOT.LOT_RENBAN = A.LOT_RENBAN AND ")
            sql.AppendLine("SB_LOT.DATA_NO =A.DATA_NO AND ")
            sql.AppendLine("SB_LOT.MEI_SEQ =A.MEI_SEQ AND ")
            sql.AppendLine("SB_LOT.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆LOT入荷時の仕入ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D31_SIR_HD AS SH_LOT ON ")
            ' The purchase header is reached from SB_LOT, so it is NULL whenever SB_LOT is.
            sql.AppendLine("SH_LOT.DATA_NO = SB_LOT.DATA_NO AND ")
            sql.AppendLine("SH_LOT.KAISYA_CD ='" & gstrKaiCd & "' ")

            ' Like the inner WHERE, every optional condition ends in AND and the company condition
            ' closes the chain.
            sql.AppendLine("WHERE ")

            With m_Joken
                ' A condition on SH_LOT drops every row for which no purchase header was found. A
                ' supplier or period filter therefore narrows the result to rows with a matching
                ' purchase.
                If .TorihikiCd <> "" Then
                    ' The supplier code entered on the screen (TorihikiCd) is compared with the
                    ' purchase header's supplier.
                    sql.AppendLine("SH_LOT.SIRSK_CD ='" & Replace(.TorihikiCd, "'", "''") & "' AND ")
                End If
                ' When KikanFr is set it is applied twice: above to R31's date, and here to the
                ' purchase slip date.
                If .KikanFr <> "" Then
                    sql.AppendLine("SH_LOT.DEN_YMD >='" & Replace(.KikanFr, "'", "''") & "' AND ")
                End If
                If .KikanTo <> "" Then
                    sql.AppendLine("SH_LOT.DEN_YMD <='" & Replace(.KikanTo, "'", "''") & "' AND ")
                End If
                ' A.KAISYA_CD is already limited to the company inside the derived table. The
                ' condition here also closes the AND chain.
                sql.AppendLine("A.KAISYA_CD ='" & gstrKaiCd & "' ")
            End With

            ' Ascending INOUT_YMD lists each lot's movements oldest first.
            sql.AppendLine("ORDER BY ")
            ' Rows are grouped first by lot number text and then by lot serial, so lots with the
            ' same LOT_NO but different serials stay apart.
            sql.AppendLine("A.LOT_NO, ")
            sql.AppendLine("A.LOT_RENBAN, ")
            sql.AppendLine("A.INOUT_YMD, ")
            ' Within one date, the class code, data number and detail sequence settle the order.
            sql.AppendLine("A.DEN_BNR_CD, ")
            sql.AppendLine("A.DATA_NO, ")
            sql.AppendLine("A.MEI_SEQ ")

            ' The Inv, Err and cancel handling that follows matches FncGetSqlPrdMeisai, with a
            ' forward-trace message on failure.
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "")

            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "対象のﾃﾞｰﾀはありません"
                    ' A filter that matches nothing returns 15 with the no-data message.
                    Return 15
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "ﾄﾚｰｽﾌｫﾜｰﾄﾞﾃﾞｰﾀの取得に失敗しました"
                    Return iRtn
            End Select

            'プログレス
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' Cancel is checked once the query has finished, so a cancel during the query takes
            ' effect only here.
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Return iRtn
            End If

            ' 0 is reached only after the query and the cancel check have passed.
            iRtn = 0

        Catch ex As Exception

            ' The error message reports this method, in the same format as the other lookups.
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name
        End Try

        ' The result is 0 on success, or -255 when an exception was caught.
        Return iRtn

    End Function

    ''' <summary>
    ''' トレースバック取得処理
    ''' </summary>
    ''' <param name="PO_ds">OUT:トレースバックデータセット</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncGetSqlTraceB(ByVal PI_ZaikoFl As Integer, _
                                    ByRef PO_ds As DataSet, _
                                    ByRef PO_ErrMsg As String) _
                             As Integer

        ' The result defaults to -255, as in the forward trace.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""
            sql.Length = 0

            ' The inner select is the same as the forward trace except for the untrimmed lot in NM
            ' and the extra ZAIK_FUGO column. The outer query differs in joining sales instead of
            ' purchases.
            sql.AppendLine("SELECT A.* FROM(  ")
            sql.AppendLine("SELECT  ")
            sql.AppendLine("R31.KAISYA_CD, ")                                               '会社CD
            sql.AppendLine("R31.DATA_NO, ")                                                 'データNO
            sql.AppendLine("R31.MEI_SEQ, ")
            sql.AppendLine("R31.DENKU_CD, ")                                                '伝区コード
            sql.AppendLine("R31.LOT_NO, ")                                                  'LOTＮＯ
            sql.AppendLine("R31.LOT_RENBAN, ")                                              'LOT連番
            sql.AppendLine("R31.SOUKO_CD, ")                                                '倉庫CD
            ' For production rows the finished-product lot again comes from D61, reached through
            ' D62.
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                                          '完成品LOT連番
            sql.AppendLine("WHEN 'A' THEN ISNULL(D61.LOT_RENBAN,0)  ")
            sql.AppendLine("ELSE 0 END AS KANSEI_LOT_RENBAN, ")
            sql.AppendLine("R31.INOUT_YMD, ")                                               '入出庫日付
            sql.AppendLine("R31.DEN_BNR_CD, ")                                              '伝票分類コード
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                                          '伝票分類名
            sql.AppendLine("WHEN '1' THEN '仕入' ")
            sql.AppendLine("WHEN '5' THEN '売上' ")
            sql.AppendLine("WHEN '7' THEN '入出庫' ")
            sql.AppendLine("WHEN 'D' THEN '切断' ")
            sql.AppendLine("WHEN 'K' THEN '加工' ")
            sql.AppendLine("WHEN 'A' THEN '生産' ")
            sql.AppendLine("ELSE '' END AS DEN_BNR_NM, ")
            sql.AppendLine("ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")                                        '伝区略ＣＤ
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '伝票ＮＯ
            sql.AppendLine("WHEN '1' THEN ISNULL(D31.DEN_NO,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D11.DEN_NO,'')  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D41.DEN_NO,'')  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.DEN_NO,'')  ")
            sql.AppendLine("WHEN 'K' THEN ISNULL(D65.DEN_NO,'')  ")
            ' Denku A13 reads its slip number from D61_K and other production rows read it from
            ' D61, as in the forward trace.
            sql.AppendLine("WHEN 'A' THEN CASE R31.DENKU_CD WHEN 'A13' THEN ISNULL(D61_K.DEN_NO,'') ELSE ISNULL(D61.DEN_NO,'') END  ")
            sql.AppendLine("ELSE '' END AS DEN_NO, ")
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '行No
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.LINE_NO,0)  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.LINE_NO,0)  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.LINE_NO,0)  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.LINE_NO,0)  ")
            ' K12 rows take the material MEI_SEQ as their line number, and other K rows take the
            ' processing body's LINE_NO.
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.MEI_SEQ,'') ELSE ISNULL(D67.LINE_NO,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.LINE_NO,0)  ")
            sql.AppendLine("ELSE 0 END AS LINE_NO, ")
            sql.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")                                        '倉庫名
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '取引先
            ' NM holds the partner or finished item by class here too.
            sql.AppendLine("WHEN '1' THEN ISNULL(M42.SIRSK_RM,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(M32.TOKSK_RM,'')  ")
            sql.AppendLine("WHEN '7' THEN ''  ")
            sql.AppendLine("WHEN 'D' THEN ''  ")
            sql.AppendLine("WHEN 'K' THEN ISNULL(M42_K.SIRSK_RM,'')  ")
            ' Unlike the forward trace, the lot number in the parentheses is not trimmed.
            sql.AppendLine("WHEN 'A' THEN CASE R31.DENKU_CD WHEN 'A13' THEN ISNULL(M52_KANSEI_2.HIN_RM,'')+'('+ISNULL(D61_K.LOT_NO,'') +')' ELSE ISNULL(M52_KANSEI.HIN_RM,'')+'('+ISNULL(D61.LOT_NO,'') +')' END  ")
            sql.AppendLine("ELSE '' END AS NM, ")                                  '品名
            sql.AppendLine("R31.SUNPOU_1, ")                                                    '寸法1
            sql.AppendLine("R31.SUNPOU_2, ")                                                    '寸法2
            sql.AppendLine("R31.SUNPOU_3, ")                                                    '寸法3
            sql.AppendLine("R31.SUNPOU_4, ")                                                    '寸法4
            sql.AppendLine("R31.SUR, ")                                                         '数量
            sql.AppendLine("R31.JUR, ")                                                         '重量
            sql.AppendLine("R31.G_TANKA_KBN, ")
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           '原単価
            ' The cost price is chosen by class in the same way as in FncGetSqlTraceF.
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.TANKA,0)  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.GENTANKA,0)  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.TANKA,0)  ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.GENTANKA,0)  ")
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.GENTANKA,'') ELSE ISNULL(D67.GENTANKA,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.Z_TANKA,0)  ")
            sql.AppendLine("ELSE 0 END AS GENTANKA, ")
            sql.AppendLine("ISNULL(D12.TANKA_KBN,'') AS TANKA_KBN, ")                                        '単価区分
            ' Unit price and its class exist only for sales rows, because D12 joins only class
            ' '5'.
            sql.AppendLine("ISNULL(D12.TANKA,0) AS TANKA, ")                                        '単価
            sql.AppendLine("ISNULL(R33.MILL_NO,'') AS MILL_NO, ")                                        'ﾐﾙＮｏ
            sql.AppendLine("CASE R31.DEN_BNR_CD ")                           'BIKOU
            sql.AppendLine("WHEN '1' THEN ISNULL(D32.BIKOU,'')  ")
            sql.AppendLine("WHEN '5' THEN ISNULL(D12.BIKOU,'')  ")
            sql.AppendLine("WHEN '7' THEN ISNULL(D42.BIKOU,'') ")
            sql.AppendLine("WHEN 'D' THEN ISNULL(D63.BIKOU,'') ")
            sql.AppendLine("WHEN 'K' THEN CASE R31.DENKU_CD WHEN 'K12' THEN ISNULL(D66.BIKOU,'') ELSE ISNULL(D67.BIKOU,'') END  ")
            sql.AppendLine("WHEN 'A' THEN ISNULL(D62.BIKOU,'') ")
            ' BIKOU ends in a comma here, because ZAIK_FUGO follows it.
            sql.AppendLine("ELSE '' END AS BIKOU, ")
            ' ZAIK_FUGO is selected only for the PI_ZaikoFl filter in the outer query.
            sql.AppendLine("C06.ZAIK_FUGO ")
            ' R31 drives the inner select, and every table below is a LEFT join.
            sql.AppendLine("FROM R31_SOUKO_HIN AS R31  ")

            sql.AppendLine("--◆◆仕入ﾎﾞﾃﾞｨ ")
            ' Each body join carries its own class test, so a row picks up at most one body table.
            ' Class 'K' is the exception and can pick up both D66 and D67.
            sql.AppendLine("LEFT JOIN D32_SIR_BD AS D32 ON ")
            sql.AppendLine("D32.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D32.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D32.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='1' AND ")
            sql.AppendLine("D32.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆仕入ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON ")
            sql.AppendLine("D31.DATA_NO = D32.DATA_NO AND ")
            sql.AppendLine("D31.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆売上ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D12_URI_BD AS D12 ON ")
            sql.AppendLine("D12.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D12.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D12.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='5' AND ")
            sql.AppendLine("D12.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆売上ﾍｯﾀﾞ ")
            ' The sales header comes through D12, and it supplies the customer code for M32.
            sql.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            sql.AppendLine("D11.DATA_NO = D12.DATA_NO AND ")
            sql.AppendLine("D11.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆入出庫ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS D42 ON ")
            sql.AppendLine("D42.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D42.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D42.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='7' AND ")
            sql.AppendLine("D42.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆入出庫ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D41_NYUSYU_HD AS D41 ON ")
            sql.AppendLine("D41.DATA_NO = D42.DATA_NO AND ")
            sql.AppendLine("D41.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆加工材料 ")
            ' Processing material (D66) and processing body (D67) both join class 'K' rows. The
            ' CASE expressions choose between them by denku.
            sql.AppendLine("LEFT JOIN D66_KAKOU_ZI AS D66 ON ")
            sql.AppendLine("D66.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D66.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D66.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='K' AND ")
            sql.AppendLine("D66.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆加工ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D67_KAKOU_BD AS D67 ON ")
            sql.AppendLine("D67.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D67.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D67.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='K' AND ")
            sql.AppendLine("D67.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆加工ﾍｯﾀﾞ ")
            ' The processing header is matched on R31.DATA_NO for any K row, with or without a
            ' body match.
            sql.AppendLine("LEFT JOIN D65_KAKOU_HD AS D65 ON ")
            sql.AppendLine("R31.DEN_BNR_CD ='K' AND  ")
            sql.AppendLine("D65.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D65.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾎﾞﾃﾞｨ ")
            ' The production body and its header supply KANSEI_LOT_RENBAN, the production slip
            ' number and the finished item.
            sql.AppendLine("LEFT JOIN D62_PRD_BD AS D62 ON ")
            sql.AppendLine("D62.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D62.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D62.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='A' AND ")
            sql.AppendLine("D62.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61 ON ")
            sql.AppendLine("D61.DATA_NO = D62.DATA_NO AND ")
            sql.AppendLine("D61.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆生産ﾍｯﾀﾞ(完成品) ")
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61_K ON  ")
            ' D61_K is the production header found through the row's own lot, and it is used only
            ' for denku A13.
            sql.AppendLine("R31.DENKU_CD = 'A13' AND  ")
            sql.AppendLine("D61_K.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("D61_K.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D61_K.KAISYA_CD = '" & gstrKaiCd & "'  ")

            sql.AppendLine("--◆◆切断ﾃﾞｰﾀ ")
            ' Cut rows get their slip, line, cost and remarks from this one table.
            sql.AppendLine("LEFT JOIN D63_CUT AS D63 ON ")
            sql.AppendLine("D63.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D63.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D63.MEI_SEQ = R31.MEI_SEQ AND ")
            sql.AppendLine("R31.DEN_BNR_CD ='D' AND ")
            sql.AppendLine("D63.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆伝区ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN C06_DENKU AS C06 ON ")
            ' The denku master supplies both DENKU_RM and ZAIK_FUGO. ZAIK_FUGO is NULL when the
            ' denku has no master row, and such rows fail the ZAIK_FUGO = 1 test.
            sql.AppendLine("C06.DENKU_CD = R31.DENKU_CD AND  ")
            sql.AppendLine("C06.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆倉庫ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
            sql.AppendLine("M50.SOUKO_CD = R31.SOUKO_CD AND ")
            sql.AppendLine("M50.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆得意先ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON ")
            ' The customer comes from the sales header's TOKSK_CD.
            sql.AppendLine("M32.TOKSK_CD = D11.TOKSK_CD AND ")
            sql.AppendLine("M32.KAISYA_CD ='" & gstrKaiCd & "'  ")

            sql.AppendLine("--◆◆仕入先ﾏｽﾀ ")
            sql.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON ")
            sql.AppendLine("M42.SIRSK_CD =D31.SIRSK_CD AND ")
            sql.AppendLine("M42.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆仕入先ﾏｽﾀ(加工伝票加工先)")
            sql.AppendLine("LEFT JOIN M42_SIRSK AS M42_K ON ")
            ' M42_K gives the processing supplier for class 'K' rows.
            sql.AppendLine("M42_K.SIRSK_CD =D65.SIRSK_CD AND ")
            sql.AppendLine("M42_K.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆商品ﾏｽﾀ（生産完成品） ")
            sql.AppendLine("LEFT JOIN M52_HIN AS M52_KANSEI ON ")
            sql.AppendLine("M52_KANSEI.HIN_CD = D61.KANSEIHIN_CD AND  ")
            sql.AppendLine("M52_KANSEI.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆◆商品ﾏｽﾀ（生産完成品2） ")
            sql.AppendLine("LEFT JOIN M52_HIN AS M52_KANSEI_2 ON ")
            ' The A13 finished item is looked up through D61_K.
            sql.AppendLine("M52_KANSEI_2.HIN_CD = D61_K.KANSEIHIN_CD AND  ")
            sql.AppendLine("M52_KANSEI_2.KAISYA_CD ='" & gstrKaiCd & "' ")


            sql.AppendLine("--◆◆LOT管理ﾃｰﾌﾞﾙ ")
            ' The lot record is matched on all four keys and supplies MILL_NO.
            sql.AppendLine("LEFT JOIN R33_LOT AS R33 ON ")
            sql.AppendLine("R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            sql.AppendLine("R33.DATA_NO = R31.DATA_NO AND  ")
            sql.AppendLine("R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            sql.AppendLine("R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            sql.AppendLine("R33.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("WHERE ")

            ' These filters behave exactly as in FncGetSqlTraceF. A non-zero LotRenban replaces
            ' the item, class, warehouse, start-date and lot-number filters.
            With m_Joken
                If .HinCd <> "" And .LotRenban = 0 Then
                    sql.AppendLine("R31.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
                End If
                If .DenBnrCd <> "" And .LotRenban = 0 Then
                    sql.AppendLine("R31.DEN_BNR_CD = '" & Replace(.DenBnrCd, "'", "''") & "' AND ")
                End If
                If .SoukoCd <> "" And .LotRenban = 0 Then
                    sql.AppendLine("R31.SOUKO_CD = '" & Replace(.SoukoCd, "'", "''") & "' AND ")
                End If
                If .LotRenban = 0 Then
                    If gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                        If .KikanFr <> "" Then
                            sql.AppendLine("R31.DEN_YMD >= '" & Replace(.KikanFr, "'", "''") & "' AND ")
                        End If
                    Else
                        If .KikanFr <> "" Then
                            sql.AppendLine("R31.INOUT_YMD >= '" & Replace(.KikanFr, "'", "''") & "' AND ")

                        End If
                    End If
                End If
                If .LotNo <> "" And .LotRenban = 0 Then
                    ' Partial match on LOT_NO, with the entered value's quotes doubled.
                    sql.AppendLine("R31.LOT_NO LIKE '%" & Replace(.LotNo, "'", "''") & "%' AND ")
                End If
                If .LotRenban <> 0 Then
                    sql.AppendLine("R31.LOT_RENBAN = " & .LotRenban & " AND ")
                End If
            End With
            ' Rows with lot serial 0 are excluded, and the company condition closes the AND chain.
            sql.AppendLine("R31.LOT_RENBAN <> 0 AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            sql.AppendLine(") AS A ")

            sql.AppendLine("--◆LOT販売時の売上ﾎﾞﾃﾞｨ ")
            ' The sales body is matched on A's DATA_NO, MEI_SEQ and LOT_RENBAN with no class test,
            ' the mirror of SB_LOT in the forward trace.
            sql.AppendLine("LEFT JOIN D12_URI_BD AS UB_LOT ON ")
            sql.AppendLine("UB_LOT.LOT_RENBAN = A.LOT_RENBAN AND ")
            sql.AppendLine("UB_LOT.DATA_NO =A.DATA_NO AND ")
            sql.AppendLine("UB_LOT.MEI_SEQ =A.MEI_SEQ AND ")
            sql.AppendLine("UB_LOT.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆LOT販売時の売上ﾍｯﾀﾞ ")
            sql.AppendLine("LEFT JOIN D11_URI_HD AS UH_LOT ON ")
            ' The sales header comes through UB_LOT, so it is NULL whenever no sales body matched.
            sql.AppendLine("UH_LOT.DATA_NO = UB_LOT.DATA_NO AND ")
            sql.AppendLine("UH_LOT.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("WHERE ")
            ' With PI_ZaikoFl non-zero, only rows whose denku has ZAIK_FUGO = 1 and whose
            ' warehouse is m_Joken.SoukoCd remain. The warehouse condition is added even when
            ' SoukoCd is empty.
            If PI_ZaikoFl <> 0 Then
                ' ZAIK_FUGO is compared as 1 exactly. A NULL from a missing denku master row fails
                ' this test.
                sql.AppendLine("A.ZAIK_FUGO = 1 AND ")
                sql.AppendLine("A.SOUKO_CD = '" & Replace(m_Joken.SoukoCd, "'", "''") & "' AND ")
            End If
            With m_Joken
                ' A customer or period filter drops every row for which no sales header was found,
                ' as the supplier filter does in the forward trace.
                If .TorihikiCd <> "" Then
                    sql.AppendLine("UH_LOT.TOKSK_CD ='" & Replace(.TorihikiCd, "'", "''") & "' AND ")
                End If
                If .KikanFr <> "" Then
                    sql.AppendLine("UH_LOT.DEN_YMD >='" & Replace(.KikanFr, "'", "''") & "' AND ")
                End If
                If .KikanTo <> "" Then
                    sql.AppendLine("UH_LOT.DEN_YMD <='" & Replace(.KikanTo, "'", "''") & "' AND ")
                End If
                ' As in the forward trace, the company condition closes the outer AND chain.
                sql.AppendLine("A.KAISYA_CD ='" & gstrKaiCd & "' ")
            End With

            sql.AppendLine("ORDER BY ")
            ' Lots are grouped by lot number text and then by serial, as in the forward trace, but
            ' dates run newest first.
            sql.AppendLine("A.LOT_NO, ")
            sql.AppendLine("A.LOT_RENBAN, ")
            ' Within each lot the newest movement comes first, the reverse of the forward trace.
            sql.AppendLine("A.INOUT_YMD DESC, ")
            sql.AppendLine("A.DEN_BNR_CD, ")
            sql.AppendLine("A.DATA_NO, ")
            sql.AppendLine("A.MEI_SEQ ")

            ' The call and its result mapping match the forward trace, with a trace-back message
            ' on failure.
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "")

            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "対象のﾃﾞｰﾀはありません"
                    ' No matching rows returns 15 with the no-data message.
                    Return 15
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "ﾄﾚｰｽﾊﾞｯｸﾃﾞｰﾀの取得に失敗しました"
                    Return iRtn
            End Select

            'プログレス
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' Cancel is honoured only after the query has returned.
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Return iRtn
            End If

            ' 0 is reached only after the query and the cancel check.
            iRtn = 0

        Catch ex As Exception

            ' The error message names this method and its type.
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name
        End Try

        ' The result is 0 or -255, or 15 from the early return above.
        Return iRtn

    End Function

    ''' <summary>
    ''' トレースフォワード(最終売上先抽出)データ取得処理
    ''' </summary>
    ''' <param name="PI_LotRenban">IN:LOT連番</param>
    ''' <param name="PO_dt">OUT:トレース系共通情報格納データテーブル</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncGetSqlTraceFE(ByVal PI_LotRenban As Integer _
                                     , ByRef PO_dt As DataTable _
                                     , ByRef PO_ErrMsg As String _
                                     ) _
                                     As Integer

        ' The result stays -255 unless the whole recursive trace succeeds.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try
            'オブジェクト変数に格納する
            m_Joken.Initialize()
            m_Joken.Tuiseki = enmTuiseki.Trace_FE

            ' The table is created here and released in Finally, so it exists only for the
            ' duration of this call and its recursion.
            m_dtUri = New DataTable

            PO_ErrMsg = ""

            ' Column types are fixed here, and FncMakeSqlTraceFE converts each value to match:
            ' Integer for numbers, String for text, Decimal for dimensions and amounts.
            m_dtUri.Columns.Add("DATA_NO", GetType(Integer))        'ﾃﾞｰﾀNo
            m_dtUri.Columns.Add("DEN_YMD", GetType(String))         '伝票年月日
            m_dtUri.Columns.Add("TOKSK_CD", GetType(String))        '得意先CD
            m_dtUri.Columns.Add("TOKSK_RM", GetType(String))        '得意先名称1
            m_dtUri.Columns.Add("HIN_CD", GetType(String))          '品名CD
            m_dtUri.Columns.Add("HIN_NM1", GetType(String))         '品名書式1
            m_dtUri.Columns.Add("DEN_NO", GetType(String))          '伝票番号
            m_dtUri.Columns.Add("LINE_NO", GetType(Integer))        '行No
            m_dtUri.Columns.Add("SUNPOU_1", GetType(Decimal))       '寸法1
            m_dtUri.Columns.Add("SUNPOU_2", GetType(Decimal))       '寸法2
            m_dtUri.Columns.Add("SUNPOU_3", GetType(Decimal))       '寸法3
            m_dtUri.Columns.Add("SUNPOU_4", GetType(Decimal))       '寸法4
            m_dtUri.Columns.Add("SUR", GetType(Decimal))            '数量
            m_dtUri.Columns.Add("JUR", GetType(Decimal))            '重量
            m_dtUri.Columns.Add("TANKA_KBN", GetType(String))       '単価区分2
            m_dtUri.Columns.Add("TANKA", GetType(Decimal))          '単価
            m_dtUri.Columns.Add("KIN", GetType(Decimal))            '金額

            ' FncMakeSqlTraceFE writes into m_dtUri, which is created just above and disposed in
            ' Finally, so it can only work when called from here. At this level any non-zero
            ' result, 15 included, returns -255 and leaves PO_dt unassigned.
            If FncMakeSqlTraceFE(PI_LotRenban, PO_ErrMsg) <> 0 Then
                ' PO_ErrMsg keeps whatever message the failing level wrote.
                Return iRtn
            End If

            ' The recursion adds sales rows in the order the lots are visited. The view sorts them
            ' by date, slip and line. ImportRow copies each row into a clone, so PO_dt outlives
            ' the disposal of m_dtUri.
            Dim dt As DataTable = m_dtUri.Clone()
            ' The view reads m_dtUri in place, and its rows are copied out in sorted order below.
            Dim dv As New DataView(m_dtUri)
            ' The sort is on text dates and slip numbers, then line number. For example, two sales
            ' on the same DEN_YMD come out in DEN_NO order, and lines of one slip in LINE_NO
            ' order.
            dv.Sort = "DEN_YMD,DEN_NO,LINE_NO"
            For Each drView As DataRowView In dv
                dt.ImportRow(drView.Row)
            Next

            ' PO_dt is assigned only here, after the copy is complete. Any earlier exit leaves the
            ' caller's variable unchanged.
            PO_dt = dt

            ' 0 is returned only when the recursion succeeded and the rows were copied.
            iRtn = 0

        Catch ex As Exception

            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            ' Exceptions from the copy step are reported here. Exceptions inside FncMakeSqlTraceFE
            ' are caught at their own level and come back as -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name

        Finally

            ' Finally runs on every exit, early Returns included, so m_dtUri is always Nothing
            ' again once the call ends.
            If m_dtUri IsNot Nothing Then
                Try
                    m_dtUri.Dispose()
                    m_dtUri = Nothing
                Catch ex As Exception

                End Try
            End If

            If ds IsNot Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try
            End If

        End Try

        ' The result is 0, or -255 for any failure, cancel or nested no-data result at the top
        ' level.
        Return iRtn

    End Function

    ''' <summary>
    ''' トレースフォワード(最終売上先抽出)データ取得SQL作成処理
    ''' </summary>
    ''' <param name="PI_LotRenban">IN:LOT連番</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncMakeSqlTraceFE(ByVal PI_LotRenban As Integer, _
                                      ByRef PO_ErrMsg As String _
                                      ) _
                                      As Integer

        ' Each level of the recursion has its own iRtn, sql and ds. Only m_dtUri and PO_ErrMsg are
        ' shared between levels.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err
        ' The DataSet is created just before the query and disposed in Finally, so every recursion
        ' level frees its own result.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            sql.Length = 0

            ' The sales columns are NULL for every non-sales R31 row. They are read only when
            ' D12_DATA_NO is non-zero.
            sql.AppendLine("SELECT ")
            sql.AppendLine("D11.DATA_NO, ")
            sql.AppendLine("D11.DEN_YMD, ")
            sql.AppendLine("D11.TOKSK_CD, ")
            sql.AppendLine("ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, ")
            sql.AppendLine("D12.LINE_NO, ")
            sql.AppendLine("D12.HIN_CD, ")
            sql.AppendLine("D12.HIN_NM1, ")
            sql.AppendLine("D11.DEN_NO, ")
            sql.AppendLine("D12.SUNPOU_1, ")
            sql.AppendLine("D12.SUNPOU_2, ")
            sql.AppendLine("D12.SUNPOU_3, ")
            sql.AppendLine("D12.SUNPOU_4, ")
            sql.AppendLine("D12.SUR, ")
            sql.AppendLine("D12.JUR, ")
            sql.AppendLine("D12.TANKA_KBN, ")
            sql.AppendLine("D12.TANKA, ")
            sql.AppendLine("D12.KIN, ")
            ' ISNULL turns a missing sale into 0, which the loop below uses to tell sales rows
            ' from the rest.
            sql.AppendLine("ISNULL(D12.DATA_NO,0)  AS D12_DATA_NO, ")
            ' For a production row this is the lot of the production header, which the loop
            ' follows when it differs from the current lot.
            sql.AppendLine("ISNULL(D61.LOT_RENBAN,0) AS D61_LOT_RENBAN ")
            sql.AppendLine("FROM  ")
            ' All R31 rows of the lot are read, whatever their class. The loop then keeps the
            ' sales rows and follows the production rows.
            sql.AppendLine("R31_SOUKO_HIN AS R31 ")

            sql.AppendLine("--◆売上ﾎﾞﾃﾞｨ ")
            sql.AppendLine("LEFT JOIN D12_URI_BD AS D12 ON  ")
            ' Sales bodies join only to sales rows and production headers only to production rows.
            ' So for each R31 row at most one of D12_DATA_NO and D61_LOT_RENBAN can be non-zero.
            sql.AppendLine("R31.DEN_BNR_CD = '5' AND ")
            sql.AppendLine("D12.LOT_RENBAN = R31.LOT_RENBAN AND ")
            sql.AppendLine("D12.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D12.MEI_SEQ = R31.MEI_SEQ AND ")
            ' D12 joins only class '5' rows, matched on lot, data number and detail sequence.
            sql.AppendLine("D12.KAISYA_CD ='" & gstrKaiCd & "' ")

            sql.AppendLine("--◆売上ﾍｯﾀﾞ")
            sql.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            ' The sales header comes through D12, so it is NULL for rows without a sales body.
            sql.AppendLine("D11.DATA_NO = D12.DATA_NO AND  ")
            sql.AppendLine("D11.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆生産ﾍｯﾀﾞ")
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61 ON  ")
            ' The production header is matched on R31.DATA_NO for class 'A' rows, with no body or
            ' lot condition.
            sql.AppendLine("R31.DEN_BNR_CD = 'A' AND ")
            sql.AppendLine("D61.DATA_NO = R31.DATA_NO AND ")
            sql.AppendLine("D61.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("--◆得意先ﾏｽﾀ")
            sql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON  ")
            ' The customer name is looked up from the sales header, and ISNULL gives '' when the
            ' customer is missing.
            sql.AppendLine("M32.TOKSK_CD = D11.TOKSK_CD AND ")
            sql.AppendLine("M32.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql.AppendLine("WHERE  ")
            ' Only the lot serial and company filter the rows, and none of the m_Joken screen
            ' filters apply.
            sql.AppendLine("R31.LOT_RENBAN=" & PI_LotRenban & " AND  ")
            sql.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Each level uses a new DataSet, so a nested call does not overwrite the rows this
            ' level is still looping over.
            ds = New DataSet
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, ds, "")

            ' Inv gives 15. FncGetSqlTraceFE turns that into -255 at the top, while a nested level
            ' just moves on to its caller's next row.
            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "対象のﾃﾞｰﾀはありません"
                    Return 15
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "ﾄﾚｰｽﾌｫﾜｰﾄﾞ(最終売上)ﾃﾞｰﾀの取得に失敗しました"
                    Return iRtn
            End Select

            'データがある場合
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                '売上データがある場合
                If CType(ds.Tables(0).Rows(i).Item("D12_DATA_NO"), Integer) <> 0 Then
                    ' Every level of the recursion appends to the same m_dtUri, so sales reached
                    ' through finished-product lots collect in one table.
                    Dim drNew As DataRow
                    ' NewRow takes the schema set up in FncGetSqlTraceFE. When m_dtUri is Nothing,
                    ' which is the case when this is called from anywhere else, this throws and
                    ' the Catch returns -255.
                    drNew = m_dtUri.NewRow()
                    ' Each value is converted with CType. A DBNull in any copied column, such as a
                    ' sales row whose header is missing, throws and ends this level with -255.
                    drNew.Item("DATA_NO") = CType(ds.Tables(0).Rows(i).Item("DATA_NO"), Integer)        'ﾃﾞｰﾀNo
                    drNew.Item("DEN_YMD") = CType(ds.Tables(0).Rows(i).Item("DEN_YMD"), String)         '伝票年月日
                    drNew.Item("TOKSK_CD") = CType(ds.Tables(0).Rows(i).Item("TOKSK_CD"), String).ToString        '得意先CD
                    drNew.Item("TOKSK_RM") = CType(ds.Tables(0).Rows(i).Item("TOKSK_RM"), String)        '得意先名
                    drNew.Item("HIN_CD") = CType(ds.Tables(0).Rows(i).Item("HIN_CD"), String).ToString          '品名CD
                    drNew.Item("LINE_NO") = CType(ds.Tables(0).Rows(i).Item("LINE_NO"), Integer)        '行No
                    drNew.Item("HIN_NM1") = CType(ds.Tables(0).Rows(i).Item("HIN_NM1"), String)         '品名書式1
                    drNew.Item("DEN_NO") = CType(ds.Tables(0).Rows(i).Item("DEN_NO"), String)          '伝票番号
                    drNew.Item("SUNPOU_1") = CType(ds.Tables(0).Rows(i).Item("SUNPOU_1"), Decimal)       '寸法1
                    drNew.Item("SUNPOU_2") = CType(ds.Tables(0).Rows(i).Item("SUNPOU_2"), Decimal)       '寸法2
                    drNew.Item("SUNPOU_3") = CType(ds.Tables(0).Rows(i).Item("SUNPOU_3"), Decimal)       '寸法3
                    drNew.Item("SUNPOU_4") = CType(ds.Tables(0).Rows(i).Item("SUNPOU_4"), Decimal)       '寸法4
                    drNew.Item("SUR") = CType(ds.Tables(0).Rows(i).Item("SUR"), Decimal)            '数量
                    drNew.Item("JUR") = CType(ds.Tables(0).Rows(i).Item("JUR"), Decimal)            '重量
                    drNew.Item("TANKA_KBN") = CType(ds.Tables(0).Rows(i).Item("TANKA_KBN"), String)       '単価区分2
                    drNew.Item("TANKA") = CType(ds.Tables(0).Rows(i).Item("TANKA"), Decimal)          '単価
                    drNew.Item("KIN") = CType(ds.Tables(0).Rows(i).Item("KIN"), Decimal)            '金額
                    ' Rows are appended in visit order, and the caller sorts them afterwards.
                    m_dtUri.Rows.Add(drNew)
                Else
                    '売上データがない場合
                    '生産LOTがある場合
                    If CType(ds.Tables(0).Rows(i).Item("D61_LOT_RENBAN"), Integer) <> 0 AndAlso CType(ds.Tables(0).Rows(i).Item("D61_LOT_RENBAN"), Integer) <> PI_LotRenban Then
                        ' PO_ErrMsg is passed ByRef, so the nested call clears it and may
                        ' overwrite it with its own message.
                        Dim iRet As Integer = FncMakeSqlTraceFE(CType(ds.Tables(0).Rows(i).Item("D61_LOT_RENBAN"), Integer), PO_ErrMsg)
                        ' Only a negative result stops the trace. A nested call that finds no rows
                        ' returns 15, and the loop goes on with the next row. A nested cancel or
                        ' failure returns -255 and ends the whole trace.
                        If iRet < 0 Then
                            ' This level returns -255 too, which unwinds every level up to
                            ' FncGetSqlTraceFE.
                            Return iRtn
                        End If
                    End If
                End If
            Next

            'プログレス
            m_frmSyori.CountUp(1)
            ' Progress advances once per lot visited, after that lot's nested calls have finished,
            ' and cancel is checked at each level.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Return iRtn
            End If

            ' A level reaches 0 only after every row has been handled without a negative nested
            ' result.
            iRtn = 0

        Catch ex As Exception
            ' The message names this method, and the -255 it returns stops every caller level.
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name

        Finally
            'データセットの解放
            If ds IsNot Nothing Then
                ' The DataSet of this level is released on every exit, including the early
                ' returns.
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try

        ' The result is 0, 15 for no rows, or -255 for failure or cancel.
        Return iRtn
    End Function

    'FORMの選択ボックスを探した時のSQL部
    Public Function SeekLotRenban(ByVal PI_LOT_No As String _
                    , ByRef PO_LotInfoLst As List(Of MDL_LZ15_Main.LotInfo) _
                    , ByRef PO_ErrMsg As String _
                    , Optional ByVal PI_LotRenban As Integer = 0) _
                    As Integer
        ' Fills PO_LotInfoLst with one LotInfo per matching R31 row. The list is cleared first, so
        ' the caller must pass an existing list.
        Dim strSQL As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err
        ' The result stays -255 unless the rows are read into the list.
        Dim iRtn As Integer = -255
        Dim ds As DataSet
        ' One LotInfo variable is filled again for each row before it is added.
        Dim wLinfo As New MDL_LZ15_Main.LotInfo

        Try
            ' A 15 result leaves this empty, while a read failure sets a message.
            PO_ErrMsg = ""
            '入力文字は両サイド空白を除去
            PI_LOT_No = Trim(PI_LOT_No)
            'リストクリア
            PO_LotInfoLst.Clear()

            ' The query lists every R31 row of the lot that has a lot-in date, newest first.
            strSQL.Length = 0
            strSQL.AppendLine(" SELECT ")
            '１．LOT入荷日
            strSQL.AppendLine(" R31.INOUT_YMD, ")
            ' The class code is returned alongside its display name.
            strSQL.AppendLine(" R31.DEN_BNR_CD, ")
            ' Sales rows ('5') have no branch in these CASE expressions, so their DEN_BNR_NM and
            ' DEN_NO come back NULL.
            strSQL.AppendLine(" CASE R31.DEN_BNR_CD WHEN '1' THEN '仕入' ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN '7' THEN '入出庫' ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN 'D' THEN '切断' ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN 'K' THEN '加工' ")
            ' Class 'A' is named '商品振' here, while the trace queries call it '生産'.
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN 'A' THEN '商品振' ")
            strSQL.AppendLine(" END AS DEN_BNR_NM, ")
            ' The slip number comes from the header joined for the row's class.
            strSQL.AppendLine(" CASE R31.DEN_BNR_CD WHEN '1' THEN D31.DEN_NO ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & "WHEN '7' THEN D41.DEN_NO ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & "WHEN 'D' THEN D63.DEN_NO ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & "WHEN 'K' THEN D65.DEN_NO ")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & "WHEN 'A' THEN D61.DEN_NO ")
            strSQL.AppendLine(" END AS DEN_NO, ")
            strSQL.AppendLine(" R31.DATA_NO, ")
            strSQL.AppendLine(" R31.LOT_NO, ")
            ' A warehouse with no master row comes back as ''.
            strSQL.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            ' The supplier name comes only from a purchase header, so other classes get ''.
            strSQL.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            strSQL.AppendLine(" R31.LOT_RENBAN, ")
            strSQL.AppendLine(" R31.HIN_CD, ")
            strSQL.AppendLine(" R31.G_TANKA_KBN, ")
            ' MILL_NO, DENKU_RM and BIKOU are not wrapped in ISNULL, so they can come back NULL.
            strSQL.AppendLine(" R33.MILL_NO, ")
            strSQL.AppendLine(" C06.DENKU_RM, ")
            strSQL.AppendLine(" R33.BIKOU, ")
            strSQL.AppendLine(" R31.SUNPOU_1, ")
            strSQL.AppendLine(" R31.SUNPOU_2, ")
            strSQL.AppendLine(" R31.SUNPOU_3, ")
            strSQL.AppendLine(" R31.SUNPOU_4, ")
            strSQL.AppendLine(" R31.SUR, ")
            strSQL.AppendLine(" R31.JUR, ")
            ' G_TANKA_KBN 'K' takes the weight-based lot cost (LOT_JUR_GENTANKA). Any other value
            ' takes the quantity-based one.
            strSQL.AppendLine(" CASE R31.G_TANKA_KBN WHEN 'K' THEN R33.LOT_JUR_GENTANKA ELSE R33.LOT_SUR_GENTANKA END AS TANKA,  ")
            ' ZEIOFF is read later as the amount KIN.
            strSQL.AppendLine(" R31.ZEIOFF, ")
            ' A missing item master row gives an empty short name.
            strSQL.AppendLine(" ISNULL(M52.HIN_RM,'') AS HIN_RM ")
            ' R31 drives the query, and the R33 condition in WHERE keeps only rows with a lot
            ' record.
            strSQL.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            ' The lot record must match class, data number, detail sequence and lot serial, so
            ' each R31 row has at most one lot record.
            strSQL.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            strSQL.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            strSQL.AppendLine(" R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            strSQL.AppendLine(" R33.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            strSQL.AppendLine(" R33.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' 品名マスタ（ジョイン） "M52_HIN"
            '       会社コード	HIN_CD キー
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            ' The item short name is looked up from R31's own item code.
            strSQL.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
            strSQL.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")

            ' 伝区マスタ（ジョイン） "C06_DENKU"
            '       会社コード	DENKU_CD キー
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON  ")
            ' The denku short name comes from R31's denku code.
            strSQL.AppendLine(" C06.DENKU_CD = R31.DENKU_CD AND  ")
            strSQL.AppendLine(" C06.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' 倉庫マスタ（ジョイン） "M50_SOUKO"
            '       会社コード	SOUKO_CD キー
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON  ")
            ' The warehouse name comes from R31's warehouse code.
            strSQL.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            strSQL.AppendLine(" M50.KAISYA_CD ='" & gstrKaiCd & "' ")

            ' 仕入ヘッダ（ジョイン） "D31_SIR_HD"
            '       仕入先マスタ（ジョイン） "M42_SIRSK"
            ' 入出庫ヘッダ（ジョイン） "D41_NYUSYU_HD"
            ' 切断データ（ジョイン） "D63_CUT"
            ' 生産ヘッダ（ジョイン） "D61_PRD_HD"
            ' 加工ヘッダ（ジョイン） "D65_KAKOU_HD"

            strSQL.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON ")
            ' Each header joins only rows of its own class, so at most one of D31, D41, D63, D61
            ' and D65 is non-NULL for a row.
            strSQL.AppendLine(" R31.DEN_BNR_CD ='1' AND  ")
            strSQL.AppendLine(" D31.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON  ")
            ' The supplier follows the purchase header, so it exists only for class '1' rows.
            strSQL.AppendLine(" M42.SIRSK_CD = D31.SIRSK_CD AND  ")
            strSQL.AppendLine(" M42.KAISYA_CD ='" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON ")
            ' The transfer header joins class '7' rows by data number.
            strSQL.AppendLine(" R31.DEN_BNR_CD ='7' AND  ")
            strSQL.AppendLine(" D41.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" D41.KAISYA_CD ='" & gstrKaiCd & "' ")

            ' The cut join also matches MEI_SEQ, while the other headers match on DATA_NO only.
            strSQL.AppendLine(" LEFT JOIN D63_CUT AS D63 ON ")
            strSQL.AppendLine(" R31.DEN_BNR_CD ='D' AND  ")
            strSQL.AppendLine(" D63.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" D63.MEI_SEQ = R31.MEI_SEQ AND  ")
            strSQL.AppendLine(" D63.KAISYA_CD ='" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN D61_PRD_HD AS D61 ON ")
            ' The production header joins class 'A' rows by data number alone.
            strSQL.AppendLine(" R31.DEN_BNR_CD ='A' AND  ")
            strSQL.AppendLine(" D61.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" D61.KAISYA_CD ='" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN D65_KAKOU_HD AS D65 ON ")
            ' The processing header joins class 'K' rows by data number.
            strSQL.AppendLine(" R31.DEN_BNR_CD ='K' AND  ")
            strSQL.AppendLine(" D65.DATA_NO = R31.DATA_NO AND  ")
            strSQL.AppendLine(" D65.KAISYA_CD ='" & gstrKaiCd & "' ")

            strSQL.AppendLine(" WHERE  ")
            ' LOT_NO must match exactly after trimming both sides, unlike the partial match used
            ' by the trace searches.
            strSQL.AppendLine(" LTRIM(RTRIM(R31.LOT_NO)) ='" & Replace(PI_LOT_No, "'", "''") & "' AND  ")
            ' With a non-zero PI_LotRenban, only that serial of the lot number is listed.
            If PI_LotRenban <> 0 Then
                strSQL.AppendLine(" R31.LOT_RENBAN =" & PI_LotRenban & " AND  ")
            End If
            ' A NULL never compares as different from '', so rows with no matching R33 record drop
            ' out here, just as with an inner join.
            strSQL.AppendLine(" R33.LOT_IN_YMD <>'' AND  ")
            ' The company condition closes the WHERE clause.
            strSQL.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" ORDER BY ")
            ' Newest lot-in date first.
            strSQL.AppendLine(" R33.LOT_IN_YMD DESC  ")

            ds = New DataSet
            ' The fresh DataSet is filled by the call, and the result code is mapped below.
            iCom01 = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")

            ' Case Else covers Err and any other result code, all treated as a read failure.
            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    ' No rows returns 15 with no message and an empty list.
                    iRtn = 15
                    ' The list stays empty after the Clear above.
                    Return iRtn
                Case Else
                    PO_ErrMsg = "データの読み込みに失敗しました"
                    ' The read failure returns -255 with a message.
                    Return iRtn
            End Select

            'データがある場合
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' Each field is cast with CType. A NULL in DEN_BNR_NM, DEN_NO, DENKU_RM, MILL_NO,
                ' BIKOU, TANKA or another cast column throws, which the Catch turns into -255.
                With ds.Tables(0).Rows(i)
                    '入出庫日
                    wLinfo.INOUT_YMD = CType(.Item("INOUT_YMD"), String)
                    'データ分類コード
                    wLinfo.DEN_BNR_CD = CType(.Item("DEN_BNR_CD"), String)
                    'データ分類名
                    wLinfo.DEN_BNR_NM = CType(.Item("DEN_BNR_NM"), String)
                    'データ番号
                    wLinfo.DATA_NO = CType(.Item("DATA_NO"), Integer)
                    '伝区名
                    wLinfo.DENKU_RM = CType(.Item("DENKU_RM"), String)
                    '伝票番号
                    wLinfo.DEN_NO = CType(.Item("DEN_NO"), String)
                    'LOT_NO
                    wLinfo.LOT_NO = CType(.Item("LOT_NO"), String)
                    'LOT_RENBAN
                    wLinfo.LOT_RENBAN = CType(.Item("LOT_RENBAN"), Integer)
                    '品名コード
                    wLinfo.HIN_CD = CType(.Item("HIN_CD"), String)
                    'ミルNO
                    wLinfo.MILL_NO = CType(.Item("MILL_NO"), String)
                    '備考
                    wLinfo.BIKOU = CType(.Item("BIKOU"), String)
                    '品名略称
                    wLinfo.HIN_RM = CType(.Item("HIN_RM"), String)
                    '倉庫
                    wLinfo.SOUKO_RM = CType(.Item("SOUKO_RM"), String)
                    '取引先
                    wLinfo.SIRSK_RM = CType(.Item("SIRSK_RM"), String)
                    '原単価区分
                    wLinfo.G_TANKA_KBN = CType(.Item("G_TANKA_KBN"), String)
                    '数量
                    wLinfo.SUR = CType(.Item("SUR"), Decimal)
                    '重量
                    wLinfo.JUR = CType(.Item("JUR"), Decimal)
                    '原単価
                    wLinfo.TANKA = CType(.Item("TANKA"), Decimal)
                    '金額
                    wLinfo.KIN = CType(.Item("ZEIOFF"), Decimal)
                    ' KIN is filled from ZEIOFF, and TANKA is the lot cost chosen in the query.
                    PO_LotInfoLst.Add(wLinfo)
                End With
            Next

            '戻り値設定
            iRtn = 0

        Catch ex As Exception
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name

        End Try

        ' The result is 0 with the list filled, 15 with an empty list, or -255 after a failure.
        Return iRtn

    End Function

    ''' <summary>
    ''' LOTトレースツリーのデータの取得
    ''' </summary>
    ''' <param name="PI_LotRenban">IN:LOT連番</param>
    ''' <param name="PO_ds">trace用データセット</param>
    ''' <param name="PO_ErrMsg">エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncGetSqlTraceTree(ByVal PI_LotRenban As Integer, _
                                        ByRef PO_ds As DataSet, _
                                        ByRef PO_ErrMsg As String) _
                                    As Integer

        ' The result stays -255 unless the query runs, and no rows still counts as success.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""
            sql.Length = 0

            ' R31 here is the derived table defined below, so R31.* means its computed columns
            ' (BNR_DATA_NO, NODE_FL and the rest), not the base table's.
            sql.AppendLine("SELECT R31.*,C06.DENKU_RM,C06.ZAIK_FUGO, ")
            ' R31.* already carries the NODE_COLLAR from the subquery, so the result holds two
            ' columns of this name. This outer one takes the denku stock sign and forces 0 for
            ' sales and cut rows.
            sql.AppendLine("CASE WHEN R31.DEN_BNR_CD IN ('5','D') THEN 0 ELSE C06.ZAIK_FUGO END AS NODE_COLLAR,  ")
            ' The slip number is chosen by class from the header joins. Class '5' and 'D' are
            ' listed here, unlike in SeekLotRenban.
            sql.AppendLine("CASE R31.DEN_BNR_CD  ")
            sql.AppendLine("WHEN '1' THEN D31.DEN_NO ")
            sql.AppendLine("WHEN '7' THEN D41.DEN_NO ")
            sql.AppendLine("WHEN 'A' THEN D61.DEN_NO ")
            sql.AppendLine("WHEN 'K' THEN D65.DEN_NO ")
            sql.AppendLine("WHEN '5' THEN D11.DEN_NO ")
            sql.AppendLine("WHEN 'D' THEN D63.DEN_NO ")
            ' Rows of any other class get a fixed placeholder slip number instead of NULL.
            sql.AppendLine("ELSE '000000000' END AS DEN_NO, ")
            ' Item name, spec (HIN_NM2 returned as KIKAKU), dimension units and the print flag
            ' come from the item master for R31's item code.
            sql.AppendLine("M52.HIN_RM, ")
            sql.AppendLine("M52.HIN_NM2 AS KIKAKU, ")
            sql.AppendLine("M52.SUNPOU_1_TANI, ")
            sql.AppendLine("M52.SUNPOU_2_TANI, ")
            sql.AppendLine("M52.SUNPOU_3_TANI, ")
            sql.AppendLine("M52.SUNPOU_4_TANI, ")
            sql.AppendLine("M52.SUNPOU_INJI_FL ")
            sql.AppendLine("FROM ")
            sql.AppendLine("( ")
            ' The inner select works on R31_SOUKO_HIN alone and adds the tree keys computed from
            ' its own columns.
            sql.AppendLine("SELECT  ")
            ' BNR_DATA_NO joins class and data number, so class '1' with DATA_NO 250 gives
            ' "1,250". This is one key per slip across all classes.
            sql.AppendLine("CAST(DEN_BNR_CD AS VARCHAR) + ',' + CAST(DATA_NO AS VARCHAR) AS BNR_DATA_NO, ")
            sql.AppendLine("DEN_BNR_CD, ")
            ' Here any class not listed, '5' included, is named '売上'.
            sql.AppendLine("CASE DEN_BNR_CD WHEN '1' THEN '仕入' WHEN '7' THEN '入出庫' WHEN 'D' THEN '切断' WHEN 'K' THEN '加工' WHEN 'A' THEN '生産' ELSE '売上' END AS DEN_BNR_NM, ")
            sql.AppendLine("CASE WHEN DENKU_CD IN  ")
            ' NODE_FL marks the denku codes that start a branch of the tree, and ORDER BY NODE_FL
            ' DESC puts those rows first. NODE_COLLAR below uses the same list without K12 and
            ' A11.
            sql.AppendLine("('110','120','711','D14','K12','K13','A11','A13') THEN 1  ")
            ' For example, denku '120' gives NODE_FL 1 and inner NODE_COLLAR 1, while 'K12' gives
            ' NODE_FL 1 and NODE_COLLAR 0.
            sql.AppendLine("ELSE 0 END NODE_FL, ")
            sql.AppendLine("CASE WHEN DENKU_CD IN  ")
            sql.AppendLine("('110','120','711','D14','K13','A13') THEN 1  ")
            sql.AppendLine("ELSE 0 END NODE_COLLAR, ")
            sql.AppendLine("DENKU_CD, ")
            sql.AppendLine("MEI_SEQ, ")
            sql.AppendLine("SOUKO_CD, ")
            sql.AppendLine("HIN_CD, ")
            sql.AppendLine("LOT_NO, ")
            sql.AppendLine("LOT_RENBAN, ")
            sql.AppendLine("DATA_NO, ")
            sql.AppendLine("SUNPOU_1, ")
            sql.AppendLine("SUNPOU_2, ")
            sql.AppendLine("SUNPOU_3, ")
            sql.AppendLine("SUNPOU_4, ")
            sql.AppendLine("SUR, ")
            sql.AppendLine("JUR ")
            ' The inner query filters only on company. The lot selection happens in the outer
            ' WHERE through R33.
            sql.AppendLine("FROM R31_SOUKO_HIN  ")
            sql.AppendLine("WHERE  ")
            sql.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            ' The derived table keeps the alias R31, so the joins and CASE expressions below refer
            ' to it as if it were the base table.
            sql.AppendLine(") AS R31  ")

            'ｼｰﾙ結合
            sql.AppendLine("LEFT JOIN R33_LOT AS R33 ON R33.LOT_RENBAN = R31.LOT_RENBAN AND R33.KAISYA_CD ='" & gstrKaiCd & "'  ")

            'ジョイントIN
            sql.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON D31.DATA_NO = R31.DATA_NO AND D31.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The header joins match DATA_NO without any class test. A row can pick up headers of
            ' several classes, and the DEN_NO CASE chooses by the row's class.
            sql.AppendLine("LEFT JOIN D41_NYUSYU_HD AS D41 ON D41.DATA_NO = R31.DATA_NO AND D41.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The production header is also matched on data number only.
            sql.AppendLine("LEFT JOIN D61_PRD_HD AS D61 ON D61.DATA_NO = R31.DATA_NO AND D61.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The processing header is matched on data number alone.
            sql.AppendLine("LEFT JOIN D65_KAKOU_HD AS D65 ON D65.DATA_NO = R31.DATA_NO AND D65.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ジョイントOUT
            sql.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON D11.DATA_NO = R31.DATA_NO AND D11.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' D63_CUT can hold several rows per DATA_NO. DISTINCT keeps one row per data number
            ' and slip, so this join does not repeat R31 rows for each cut line.
            sql.AppendLine("LEFT JOIN (SELECT DISTINCT DATA_NO,DEN_NO FROM D63_CUT WHERE KAISYA_CD ='" & gstrKaiCd & "') AS D63 ON D63.DATA_NO = R31.DATA_NO ")

            'ｼｰﾙ結合
            sql.AppendLine("LEFT JOIN C06_DENKU AS C06 ON C06.DENKU_CD = R31.DENKU_CD AND C06.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' A missing item master row leaves HIN_RM, KIKAKU and the unit columns NULL.
            sql.AppendLine("LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD = R31.HIN_CD AND M52.KAISYA_CD ='" & gstrKaiCd & "' ")

            ' Both conditions test R33, which is joined on LOT_RENBAN alone. R31 rows without a
            ' lot record never match.
            sql.AppendLine("WHERE ")
            ' ORG_LOT_RENBAN holds each source lot number wrapped as S…E, e.g. "S12ES345E" for
            ' lots 12 and 345. Searching for "S12E" finds every lot made from lot 12 without also
            ' hitting 112 or 123, because S and E bound the number. The OR adds lot 12's own rows.
            sql.AppendLine("(R33.ORG_LOT_RENBAN LIKE '%S" & PI_LotRenban & "E%' OR R33.LOT_RENBAN = " & PI_LotRenban & ") ")

            ' Within the branch-first order, rows are grouped by lot and then by denku code.
            sql.AppendLine("ORDER BY NODE_FL DESC ,LOT_RENBAN,DENKU_CD ")

            ' The filled PO_ds goes back to the caller, whether it has rows or not.
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "")

            ' No rows counts as success here. The caller gets 0 and an empty set, unlike the other
            ' lookups, which return 15.
            Select Case iCom01
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Com01Def.Com01Err.Inv
                    '処理なし
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "トレースツリーのデータ取得に失敗しました"
                    ' The query failure returns -255 with a message.
                    Return iRtn
            End Select

            ' 0 covers both a filled and an empty result.
            iRtn = 0

        Catch ex As Exception

            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name
        End Try

        ' The result is 0, or -255 after an error or exception.
        Return iRtn

    End Function

    ''' <summary>
    ''' 完全トレースバック処理時のオリジナルLot取得
    ''' </summary>
    ''' <param name="PI_LotRenban">IN:LOT連番</param>
    ''' <param name="PO_OrgLotNo">OUT;元のLOTNo</param>
    ''' <param name="PO_ErrMsg">OUT:エラーの場合エラーメッセージ</param>
    ''' <returns>0:成功,15:該当データなし、-1:失敗,それ以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function GetOrgLot(ByVal PI_LotRenban As Integer, _
                              ByRef PO_OrgLotNo As List(Of String), _
                              ByRef PO_OrgLotRenban As List(Of Integer), _
                              ByRef PO_ErrMsg As String) _
                             As Integer

        ' The result stays -255 until both lookups have finished.
        Dim iRtn As Integer = -255
        Dim sql As New System.Text.StringBuilder
        Dim iCom01 As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        ' Holds the raw ORG_LOT_RENBAN text of the lot being traced back.
        Dim strOrgLotnban As String = ""
        ' Collects the digits of the number currently being read, until an E closes it.
        Dim strTemp As String = ""
        ' The source lot serials in the order they appear in the text.
        Dim aryInt As New List(Of Integer)

        Try

            PO_ErrMsg = ""
            ' The same builder is reused for every query this method sends.
            sql.Length = 0

            ' Only the first R33 row for the lot is read. A NULL ORG_LOT_RENBAN cannot be cast to
            ' String and ends in the Catch.
            sql.AppendLine("SELECT ORG_LOT_RENBAN FROM R33_LOT WHERE LOT_RENBAN = " & PI_LotRenban & " AND KAISYA_CD = '" & gstrKaiCd & "'  ")

            ' The DataSet is replaced for each query, and the Finally block disposes the last one.
            ds = New DataSet
            ' The first query reads the lot's own source list.
            iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, ds, "")

            Select Case iCom01
                ' When the lot has no R33 row the function returns 0 and leaves both lists as they
                ' were.
                Case Com01Def.Com01Err.Inv

                ' Only this branch reads and splits the source list.
                Case Com01Def.Com01Err.Ok
                    ' Only the first row is read, even when the lot has several R33 rows.
                    strOrgLotnban = CType(ds.Tables(0).Rows(0).Item("ORG_LOT_RENBAN"), String)

                    ' Splits ORG_LOT_RENBAN into numbers. S is skipped and E closes the current
                    ' number, so "S12ES345E" gives 12 and 345. Digits after the last E are never
                    ' added. Any other character ends up in CInt, which throws and is reported by
                    ' the Catch.
                    For i As Integer = 0 To strOrgLotnban.Length - 1
                        'SとEを取り除いて区切る
                        If strOrgLotnban(i) <> "S" Then
                            ' Example: "S7ES30E" gives 7 at the first E and 30 at the second.
                            ' Adjacent "SE" would pass an empty string to CInt, which throws.
                            If strOrgLotnban(i) = "E" Then
                                aryInt.Add(CInt(strTemp))
                                strTemp = ""
                            Else
                                ' Digits are joined as text and converted only when the closing E
                                ' arrives.
                                strTemp = strTemp + strOrgLotnban(i)
                            End If
                        End If
                    Next i

                    '元LOTの配列数分処理
                    For i As Integer = 0 To aryInt.Count - 1
                        ' Each source lot is looked up by LOT_RENBAN and the first row's LOT_NO is
                        ' taken. A source with no R33 row is skipped in both lists, so they stay
                        ' the same length and pair up by index.
                        sql.Length = 0
                        ' The same builder is cleared and reused for each source lot. The serial
                        ' is an Integer, so it needs no quotes.
                        sql.AppendLine("SELECT LOT_NO,LOT_RENBAN FROM R33_LOT WHERE LOT_RENBAN = " & aryInt.Item(i) & " AND KAISYA_CD = '" & gstrKaiCd & "'  ")

                        ds = New DataSet
                        iCom01 = gcnnMain.ExecuteAdapter(sql.ToString, ds, "")

                        Select Case iCom01
                            Case Com01Def.Com01Err.Inv
                                ' A source lot with no lot record is skipped without a message.
                                Continue For

                            Case Com01Def.Com01Err.Ok
                                ' Results are appended to what the caller already put in the
                                ' lists.
                                PO_OrgLotNo.Add(CType(ds.Tables(0).Rows(0).Item("LOT_NO"), String))
                                ' The serial added is the one read back from R33, which is the
                                ' same as the searched value.
                                PO_OrgLotRenban.Add(CType(ds.Tables(0).Rows(0).Item("LOT_RENBAN"), Integer))
                            Case Com01Def.Com01Err.Err
                                PO_ErrMsg = "元LOT連番の取得に失敗しました"
                                ' A failure mid-loop returns -255 with the lists already partly
                                ' filled by earlier iterations.
                                Return iRtn
                        End Select
                    Next
                ' A failure of the first query also returns -255.
                Case Com01Def.Com01Err.Err
                    PO_ErrMsg = "元LOT連番の取得に失敗しました"
                    Return iRtn
            End Select

            ' 0 is also returned when the lot had no record or no source lots.
            iRtn = 0

        Catch ex As Exception
            Dim stk As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetMethod().ReflectedType.ToString & vbCrLf & stk.GetMethod.Name

        Finally
            'データセットの解放
            If ds IsNot Nothing Then
                ' Disposal errors are swallowed, so the cleanup cannot replace the method's
                ' result.
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try

        ' The result is 0 with the lists filled or left as they were, or -255 after a failure.
        Return iRtn

    End Function
End Module
