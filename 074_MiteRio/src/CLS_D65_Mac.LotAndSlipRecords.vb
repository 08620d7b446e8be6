' Rebuilds the lot-management rows in R33_LOT for one processing data number, and defines the
' header, detail and material-line structures of a processing slip. Insert_R33_LOT loads material
' rows from D66_KAKOU_ZI and product rows from D67_KAKOU_BD (joined to the D65_KAKOU_HD header)
' into one DataSet. It merges the original lot data of each product row's group into that row and
' buffers every record in a list before issuing one INSERT per record. Delete_R33_LOT removes the
' rows tagged 'K', which is the tag the insert writes, for the same data number and company. Both
' return Com01Err.Ok on success and -255 on every failure path, with the reason in PO_ErrMsg;
' gtypMacHd holds the slip header plus DetailLines (gtypMacBd) and StockLines (gtypMacZai), and
' each structure has an Initialize that sets its defaults.
Option Strict On

Imports FarPoint.Win
Imports FKDef
Imports System.Math
Imports System.Text

Partial Public Class CLS_D65_Mac

    '*======================================================================================
    '       R33_LOT登録
    '======================================================================================
    Private Function Insert_R33_LOT(ByVal PI_KaisyaCd As String,
                                    ByVal PI_DataNo As Integer,
                                    ByVal PI_MntYmd As String,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Preset failure code: every early exit, including the Catch path, leaves -255 as the
        ' result. Only the success line after the insert loop replaces it with Com01Err.Ok.
        Insert_R33_LOT = -255

        Dim rtn As Com01Def.Com01Err
        Dim strSQL As New StringBuilder
        Dim ds As DataSet = Nothing
        ' Holds, for the current product row, the original lot's entry date taken from the
        ' material rows of the same group. It is used only when the row's slip category is K14.
        Dim strOrgLotIrisuu As String

        ' A single scratch record that is filled for each product row and then added to R33List.
        Dim RecR33 As LotRecord
        RecR33 = New LotRecord
        ' Every record is built before any INSERT runs. A failure in the read phase therefore
        ' writes nothing.
        Dim R33List As New List(Of LotRecord)

        Try
            PO_ErrMsg = ""

            '加工Lot情報の取得
            strSQL.Length = 0
            ' First read: the material rows of this data number that carry a lot serial, each with
            ' the original lot serial and entry date looked up in R33_LOT.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D66.GROUP_NO, ")
            ' Because of the LEFT JOIN, a material row with no matching R33_LOT row yields 0 as
            ' its serial and an empty string as its date instead of NULL, so the later CType calls
            ' do not fail on DBNull.
            strSQL.AppendLine("ISNULL(R33.ORG_LOT_RENBAN,0) AS ORG_LOT_RENBAN, ")
            strSQL.AppendLine("ISNULL(R33.LOT_IN_YMD,'') AS ORG_LOT_IN_YMD ")
            strSQL.AppendLine("FROM D66_KAKOU_ZI AS D66 ")
            strSQL.AppendLine("LEFT JOIN R33_LOT AS R33 ON ")
            strSQL.AppendLine("R33.LOT_RENBAN = D66.LOT_RENBAN AND ")
            ' Both the join and the filter on this query use the login company FK01.gstrKaiCd, not
            ' the PI_KaisyaCd argument.
            strSQL.AppendLine("R33.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("WHERE  ")
            ' Rows with LOT_RENBAN 0 are excluded, so only material lines that carry a lot take
            ' part in the merge.
            strSQL.AppendLine("D66.LOT_RENBAN <> 0 AND ")
            strSQL.AppendLine("D66.DATA_NO = " & PI_DataNo & " AND ")
            strSQL.AppendLine("D66.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("ORDER BY  ")
            strSQL.AppendLine("D66.GROUP_NO ")

            ' One DataSet receives both result tables, under the names "D66" and "D67", which the
            ' loops below read by name.
            ds = New DataSet
            rtn = _sqlExecutor.ExecuteAdapter(strSQL.ToString, ds, "D66")
            Select Case rtn
                ' Ok and Inv both let processing continue. Any other result code aborts with the
                ' read-error message.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "データの読み込みに失敗しました(LOT管理テーブル更新用材料ﾃﾞｰﾀ)"
                    ' Exit Try skips the remaining steps but still runs the Finally block, which
                    ' disposes the DataSet. The result stays -255.
                    Exit Try
            End Select

            '加工情報の取得
            strSQL.Length = 0
            ' Second read: the product rows with a lot serial, in the shape of an R33_LOT record.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("B.KAISYA_CD, ")
            strSQL.AppendLine("B.GROUP_NO, ")
            strSQL.AppendLine("B.LOT_RENBAN, ")
            ' Each record gets the constant 'K' as DEN_BNR_CD, and Delete_R33_LOT later selects
            ' its rows by this same value.
            strSQL.AppendLine("'K' AS DEN_BNR_CD, ")
            strSQL.AppendLine("B.DATA_NO, ")
            strSQL.AppendLine("B.MEI_SEQ, ")
            strSQL.AppendLine("B.DENKU_CD, ")
            strSQL.AppendLine("B.LOT_NO, ")
            ' The lot entry date defaults to the header's KANRYO_YMD. K14 rows replace it further
            ' down.
            strSQL.AppendLine("H.KANRYO_YMD AS LOT_IN_YMD, ")
            strSQL.AppendLine("B.G_TANKA_KBN, ")
            strSQL.AppendLine("B.KIKAKU, ")
            strSQL.AppendLine("B.BIKOU, ")
            ' MILL_NO is always written as an empty string for these records.
            strSQL.AppendLine("'' AS MILL_NO, ")
            strSQL.AppendLine("B.SUR_GENTANKA, ")
            strSQL.AppendLine("B.JUR_GENTANKA, ")
            strSQL.AppendLine("B.SUNPOU_1, ")
            strSQL.AppendLine("B.SUNPOU_2, ")
            strSQL.AppendLine("B.SUNPOU_4, ")
            strSQL.AppendLine("B.INSU, ")
            strSQL.AppendLine("B.JUR, ")
            strSQL.AppendLine("B.INPMAN ")
            strSQL.AppendLine("FROM D65_KAKOU_HD AS H  ")

            strSQL.AppendLine("INNER JOIN D67_KAKOU_BD AS B ON ")
            strSQL.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
            strSQL.AppendLine("B.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("B.DATA_NO = " & PI_DataNo & " AND  ")
            strSQL.AppendLine("B.LOT_RENBAN <> 0 AND ")
            ' The header is filtered by PI_KaisyaCd, while the body join and the material query
            ' use FK01.gstrKaiCd.
            strSQL.AppendLine("H.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' Sorting by group and then line sequence fixes the order of the records, and so the
            ' order of the INSERTs.
            strSQL.AppendLine("ORDER BY  B.GROUP_NO, B.MEI_SEQ ")

            rtn = _sqlExecutor.ExecuteAdapter(strSQL.ToString, ds, "D67")
            Select Case rtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "データの読み込みに失敗しました(LOT管理テーブル更新用製品ﾃﾞｰﾀ)"
                    Exit Try
            End Select

            Dim RowIdxDTL As Integer
            Dim RecR67 As DataRow

            ' One R33_LOT record per product row. If the D67 table is empty, no INSERT runs and
            ' the method still returns Ok.
            For RowIdxDTL = 0 To ds.Tables("D67").Rows.Count - 1
                ' Reset for each product row, so a date found for one group never carries over to
                ' the next row.
                strOrgLotIrisuu = ""

                RecR67 = ds.Tables("D67").Rows(RowIdxDTL)

                'レコード初期化
                RecR33.Initialize()

                ' Each column is converted with CType. A DBNull in any of them raises an
                ' exception, which ends in the Catch block with -255.
                RecR33.KAISYA_CD = CType(RecR67.Item("KAISYA_CD"), String).Trim
                RecR33.LOT_RENBAN = CType(RecR67.Item("LOT_RENBAN"), Integer)
                RecR33.DEN_BNR_CD = CType(RecR67.Item("DEN_BNR_CD"), String).Trim
                RecR33.DATA_NO = CType(RecR67.Item("DATA_NO"), Integer)
                RecR33.MEI_SEQ = CType(RecR67.Item("MEI_SEQ"), Integer)
                RecR33.DENKU_CD = CType(RecR67.Item("DENKU_CD"), String).Trim
                RecR33.LOT_NO = CType(RecR67.Item("LOT_NO"), String).Trim
                RecR33.LOT_IN_YMD = CType(RecR67.Item("LOT_IN_YMD"), String).Trim
                RecR33.G_TANKA_KBN = CType(RecR67.Item("G_TANKA_KBN"), String).Trim
                RecR33.KIKAKU = CType(RecR67.Item("KIKAKU"), String).Trim
                RecR33.BIKOU = CType(RecR67.Item("BIKOU"), String).Trim
                RecR33.MILL_NO = CType(RecR67.Item("MILL_NO"), String).Trim
                RecR33.SUR_GENTANKA = CType(RecR67.Item("SUR_GENTANKA"), Decimal)
                RecR33.JUR_GENTANKA = CType(RecR67.Item("JUR_GENTANKA"), Decimal)
                RecR33.SUNPOU_1 = CType(RecR67.Item("SUNPOU_1"), Decimal)
                RecR33.SUNPOU_2 = CType(RecR67.Item("SUNPOU_2"), Decimal)
                RecR33.SUNPOU_4 = CType(RecR67.Item("SUNPOU_4"), Decimal)
                RecR33.INSU = CType(RecR67.Item("INSU"), Decimal)
                RecR33.JUR = CType(RecR67.Item("JUR"), Decimal)
                ' INPMAN is the only string field copied without Trim.
                RecR33.INPMAN = CType(RecR67.Item("INPMAN"), String)

                ' Scans every material row for each product row, so the work grows with the
                ' product row count times the material row count.
                For RowIdxDTL2 = 0 To ds.Tables("D66").Rows.Count - 1

                    Dim RecR66 As DataRow = ds.Tables("D66").Rows(RowIdxDTL2)

                    If CType(RecR67.Item("GROUP_NO"), Integer) = CType(RecR66.Item("GROUP_NO"), Integer) Then
                        ' Every material row in the same group appends its trimmed serial text to
                        ' ORG_LOT_RENBAN. For example, two material rows with serials 12 and 7
                        ' produce "127", with no separator; a group without R33_LOT matches
                        ' contributes "0".
                        RecR33.ORG_LOT_RENBAN += CType(RecR66.Item("ORG_LOT_RENBAN"), String).Trim

                        ' Only an empty value is replaced, so the first non-empty date among the
                        ' group's material rows is kept. An empty date from the LEFT JOIN leaves
                        ' the check open for later rows.
                        If strOrgLotIrisuu = "" Then
                            strOrgLotIrisuu = CType(RecR66.Item("ORG_LOT_IN_YMD"), String).Trim
                        End If
                    End If
                Next
                '電区がK14の場合は、元LOTの入庫日をLOT入庫日とする
                If RecR33.DENKU_CD = "K14" Then
                    ' If the group has no material rows, or all their dates are empty, the K14 row
                    ' is stored with an empty LOT_IN_YMD.
                    RecR33.LOT_IN_YMD = strOrgLotIrisuu
                End If

                R33List.Add(RecR33)
            Next

            '==============
            '  更新処理
            '==============

            'lot管理R33に追加
            For RowIdxDTL = 0 To R33List.Count - 1
                RecR33.Initialize()
                ' Takes the buffered record built in the read phase. The Initialize call on the
                ' line above is overwritten by this assignment.
                RecR33 = R33List.Item(RowIdxDTL)
                '
                strSQL.Length = 0
                ' One INSERT per buffered record. The VALUES list below must stay in the same
                ' order as this column list.
                strSQL.AppendLine("INSERT INTO R33_LOT ")
                strSQL.AppendLine("(KAISYA_CD, ")
                strSQL.AppendLine("LOT_RENBAN, ")
                strSQL.AppendLine("ORG_LOT_RENBAN, ")
                strSQL.AppendLine("DEN_BNR_CD, ")
                strSQL.AppendLine("DATA_NO, ")
                strSQL.AppendLine("MEI_SEQ, ")
                strSQL.AppendLine("LOT_NO, ")
                strSQL.AppendLine("LOT_IN_YMD, ")
                strSQL.AppendLine("G_TANKA_KBN, ")
                strSQL.AppendLine("KIKAKU, ")
                strSQL.AppendLine("BIKOU, ")
                strSQL.AppendLine("MILL_NO, ")
                strSQL.AppendLine("LOT_SUR_GENTANKA, ")
                strSQL.AppendLine("LOT_JUR_GENTANKA, ")
                strSQL.AppendLine("LOT_SUNPOU_1, ")
                strSQL.AppendLine("LOT_SUNPOU_2, ")
                strSQL.AppendLine("LOT_SUNPOU_4, ")
                strSQL.AppendLine("LOT_INSU, ")
                strSQL.AppendLine("LOT_JUR, ")
                strSQL.AppendLine("TRK_YMD, ")
                strSQL.AppendLine("MNT_YMD, ")
                strSQL.AppendLine("INPMAN ")

                strSQL.AppendLine(")VALUES( ")
                strSQL.AppendLine("'" & Replace(RecR33.KAISYA_CD, "'", "''") & "', ")
                strSQL.AppendLine(RecR33.LOT_RENBAN & ", ")
                ' ORG_LOT_RENBAN is written as a quoted text value, matching the way it was built
                ' by concatenation.
                strSQL.AppendLine("'" & RecR33.ORG_LOT_RENBAN & "', ")
                strSQL.AppendLine("'" & RecR33.DEN_BNR_CD & "', ")
                strSQL.AppendLine(RecR33.DATA_NO & ", ")
                strSQL.AppendLine(RecR33.MEI_SEQ & ", ")
                strSQL.AppendLine("'" & Replace(RecR33.LOT_NO, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(RecR33.LOT_IN_YMD, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(RecR33.G_TANKA_KBN, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(RecR33.KIKAKU, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(RecR33.BIKOU, "'", "''") & "', ")
                strSQL.AppendLine("'" & Replace(RecR33.MILL_NO, "'", "''") & "', ")
                ' The Decimal and Integer fields are appended through VB string conversion,
                ' without quotes.
                strSQL.AppendLine(RecR33.SUR_GENTANKA & ", ")
                strSQL.AppendLine(RecR33.JUR_GENTANKA & ", ")
                strSQL.AppendLine(RecR33.SUNPOU_1 & ", ")
                strSQL.AppendLine(RecR33.SUNPOU_2 & ", ")
                strSQL.AppendLine(RecR33.SUNPOU_4 & ", ")
                strSQL.AppendLine(RecR33.INSU & ", ")
                strSQL.AppendLine(RecR33.JUR & ", ")
                ' The registration date TRK_YMD and the maintenance date MNT_YMD both receive the
                ' same PI_MntYmd value.
                strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
                strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
                strSQL.AppendLine(" '" & Replace(RecR33.INPMAN, "'", "''") & "') ")

                ' Executes the statement immediately. A failure stops the loop, and this method
                ' does not undo the rows already inserted before it.
                rtn = _sqlExecutor.RunSql(strSQL.ToString, 0) 'SQL

                Select Case rtn
                    ' Success moves on to the next record.
                    Case Com01Def.Com01Err.Ok
                    ' A primary-key clash ends the method with a message that names the data
                    ' number. The remaining records are not inserted.
                    Case Com01Def.Com01Err.PrKeyErr
                        PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                    "(Lot管理ﾃｰﾌﾞﾙ　加工データNo[" & PI_DataNo & "])"
                        ' Exit Function from inside Try still runs the Finally block that disposes
                        ' the DataSet.
                        Exit Function
                    ' A lock conflict is reported separately from other failures so the user knows
                    ' the data is busy.
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                    "(Lot管理ﾃｰﾌﾞﾙ　加工データNo[" & PI_DataNo & "])"
                        Exit Function
                    ' Every other result code is reported as a general insert failure for the same
                    ' data number.
                    Case Else
                        PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" & vbCrLf & _
                                    "(Lot管理ﾃｰﾌﾞﾙ　加工データNo[" & PI_DataNo & "])"
                        Exit Function
                End Select
            Next


            '== 終了処理 ==
            Insert_R33_LOT = Com01Def.Com01Err.Ok

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0. The message therefore carries
            ' the exception text plus this class and method name.
            Dim stkTrc As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stkFrm As System.Diagnostics.StackFrame = stkTrc.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & vbCrLf & stkFrm.GetMethod.Name

        Finally
            ' The inner Try keeps a failure while disposing from replacing the result or message
            ' already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    '*======================================================================================
    '       R33_LOT削除
    '======================================================================================
    Private Function Delete_R33_LOT(ByVal PI_KaisyaCd As String,
                                    ByVal PI_DataNo As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Preset failure code, replaced by Com01Err.Ok only after the DELETE succeeds.
        Delete_R33_LOT = -255

        Dim rtn As Com01Def.Com01Err
        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Removes the lot rows of one data number and company whose DEN_BNR_CD is 'K', which
            ' is the value Insert_R33_LOT writes. Rows with other DEN_BNR_CD values for the same
            ' data number stay.
            strSQL.AppendLine("DELETE FROM R33_LOT ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine("DEN_BNR_CD = 'K' AND ")
            strSQL.AppendLine("DATA_NO = " & PI_DataNo & " AND ")
            strSQL.AppendLine("KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            rtn = _sqlExecutor.RunSql(strSQL.ToString, 0) 'SQL

            Select Case rtn
                ' Ok falls through to the success result.
                Case Com01Def.Com01Err.Ok

                ' A lock conflict returns -255 with a busy message naming the data number.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(Lot管理ﾃｰﾌﾞﾙ　加工データNo[" & PI_DataNo & "])"
                    Exit Function

                ' Every other result code returns -255 with a delete-failure message.
                Case Else
                    PO_ErrMsg = "倉(Lot管理ﾃｰﾌﾞﾙの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "((Lot管理ﾃｰﾌﾞﾙ　加工データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            '== 終了処理 ==
            Delete_R33_LOT = Com01Def.Com01Err.Ok

        Catch ex As Exception
            ' Same diagnostic as in Insert_R33_LOT: the exception text plus the reflected type and
            ' name of this method.
            Dim stkTrc As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stkFrm As System.Diagnostics.StackFrame = stkTrc.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & vbCrLf & stkFrm.GetMethod.Name

        End Try

    End Function

    Partial Public Structure gtypMacHd
        ''' <summary>
        ''' Header of one processing slip, keyed by company and DATA_NO. Its DetailLines and
        ''' StockLines lists carry the gtypMacBd and gtypMacZai lines of that slip.
        ''' </summary>
        Public KAISYA_CD As String              '// 会社コード
        Public DATA_NO As Integer               '// データNo（連番）
        Public DEN_NO As Integer                '// 伝票番号（連番）
        Public JDATA_NO As Integer              '// 受注データNo
        Public JYU_NO As String                 '// 受注伝票番号
        Public SIRSK_CD As String               '// 仕入先コード
        Public SIRSK_NM1 As String              '// 仕入先名１
        Public SIRSK_NM2 As String              '// 仕入先名２
        Public GOTANTOU As String               '// 御担当者名
        ''' <summary>
        ''' Typed as genmMacFl. Initialize sets it to genmMacFl.Irai.
        ''' </summary>
        Public KAKOU_FL As genmMacFl            '// 加工区分           00:外注 01:自社
        Public ZAI_SYU_FL As genmZaiSyuFl          '// 材料種区分         00:自社 01:仕入先         02:特殊
        Public KAKOUSYU_CD As String            '// 加工種コード
        Public TAN_CD As String                 '// 担当者コード
        Public BUKA_CD As String                '// 部課コード
        Public JIGYOU_CD As String              '// 事業所コード
        Public DEN_YMD As String                '// 伝票日付
        Public NOUKI_YMD As String              '// 納期日付
        Public KANRYO_YMD As String             '// 完了予定日付
        Public NOUNYU_CD As String              '// 納入先コード
        Public NOUNYU_NM1 As String             '// 納入先名１
        Public NOUNYU_NM2 As String             '// 納入先名２
        Public REMARKS_1 As String              '// 備考自由欄１
        Public REMARKS_2 As String              '// 備考自由欄２
        Public REMARKS_3 As String              '// 備考自由欄３
        Public REMARKS_4 As String              '// 備考自由欄４
        Public REMARKS_5 As String              '// 備考自由欄５
        Public REMARKS_6 As String              '// 備考自由欄６
        Public REMARKS_7 As String              '// 備考自由欄７
        Public REMARKS_8 As String              '// 備考自由欄８
        Public REMARKS_9 As String              '// 備考自由欄９
        Public REMARKS_10 As String             '// 備考自由欄１０     
        Public REMARKS_11 As String             '// 備考自由欄１１     
        Public REMARKS_12 As String             '// 備考自由欄１２     
        Public HD_BIKOU As String               '// 備考               
        Public SCRAPJUR_GENKA_PLUS As Integer    '// ｽｸﾗｯﾌﾟ重量原価プラス           
        Public SCRAP_FL As genmScrapFl          '// 廃材区分 0:無 1:有
        Public SCRAP_JUR As Decimal             '// ｽｸﾗｯﾌﾟ重量    
        Public SCRAP_GENTANKA As Decimal        '// ｽｸﾗｯﾌﾟ原単価   
        Public SCRAP_GENKA As Decimal           '// ｽｸﾗｯﾌﾟ原価     
        Public SHIJISYO_FL As Integer           '// 指示書フラグ           
        Public MNT_PG_ID As String              '// メンテナンスプログラムid
        Public MNT_PC_NM As String              '// メンテナンスPC名
        Public TRK_YMD As String                '// 登録日              
        Public MNT_YMD As String                '// メンテナンス日       
        Public CHG_YMD As String                '// 変更日           
        Public INPMAN As String                 '// 入力者              
        ''' <summary>
        ''' Update counter of the header row. Initialize sets it to 0, unlike the two counters added
        ''' below, which start at -1.
        ''' </summary>
        Public CNTER As Integer                 '// 更新カウンタ         
        ''' <summary>
        ''' These lists are Nothing in a freshly declared structure until Initialize assigns new
        ''' empty lists. Callers must call Initialize before adding lines.
        ''' </summary>
        Public DetailLines As List(Of gtypMacBd)
        Public StockLines As List(Of gtypMacZai)
        ''' <summary>
        ''' Edit instruction for the header. Initialize sets it to EditAction.Skip.
        ''' </summary>
        Public KousinSiji As EditAction

        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String
        ''' <summary>
        ''' Highest detail line sequence. Initialize resets it to 0.
        ''' </summary>
        Public Max_MEI_SEQ As Integer
        Public KAKOUSYU_NM As String
        Public SIRSK_RM As String               '// 仕入先名略称
        '2012/04/03
        Public JYU_NOUKI_YMD As String
        Public JYU_TOKSK_NM As String

        '-- 2012/09/21 排他制御のため、追加
        Public CNTER_Sir As Integer              '// ＣＮＴ（仕入先マスタ）
        Public CNTER_JyuHd As Integer            '// ＣＮＴ（受注ヘッダ）

        ''' <summary>
        ''' Resets every field to an empty string, 0 or its listed enum default. It replaces both
        ''' line lists with new empty lists rather than clearing them, so any list still referenced
        ''' elsewhere is left untouched.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""                  '// 会社コード
            DATA_NO = 0                     '// データNo（連番）
            DEN_NO = 0                      '// 伝票番号（連番）
            JDATA_NO = 0                    '// 受注データNo
            JYU_NO = ""                     '// 受注伝票番号
            SIRSK_CD = ""                   '// 仕入先コード
            SIRSK_NM1 = ""                  '// 仕入先名１
            SIRSK_NM2 = ""                  '// 仕入先名２
            SIRSK_RM = ""                   '// 仕入先名略称
            GOTANTOU = ""                   '// 御担当者名
            KAKOU_FL = genmMacFl.Irai       '// 加工区分           00:外注 01:自社
            ZAI_SYU_FL = genmZaiSyuFl.Jisya    '// 材料種区分         00:自社 01:仕入先         02:特殊
            KAKOUSYU_CD = ""                '// 加工種コード
            TAN_CD = ""                     '// 担当者コード
            BUKA_CD = ""                    '// 部課コード
            JIGYOU_CD = ""                  '// 事業所コード
            DEN_YMD = ""                    '// 伝票日付
            NOUKI_YMD = ""                  '// 納期日付
            KANRYO_YMD = ""                 '// 完了予定日付
            NOUNYU_CD = ""                  '// 納入先コード
            NOUNYU_NM1 = ""                 '// 納入先名１
            NOUNYU_NM2 = ""                 '// 納入先名２
            REMARKS_1 = ""                  '// 備考自由欄１
            REMARKS_2 = ""                  '// 備考自由欄２
            REMARKS_3 = ""                  '// 備考自由欄３
            REMARKS_4 = ""                  '// 備考自由欄４
            REMARKS_5 = ""                  '// 備考自由欄５
            REMARKS_6 = ""                  '// 備考自由欄６
            REMARKS_7 = ""                  '// 備考自由欄７
            REMARKS_8 = ""                  '// 備考自由欄８
            REMARKS_9 = ""                  '// 備考自由欄９
            REMARKS_10 = ""                 '// 備考自由欄１０     
            REMARKS_11 = ""                 '// 備考自由欄１１     
            REMARKS_12 = ""                 '// 備考自由欄１２     
            HD_BIKOU = ""                   '// 備考               
            SCRAPJUR_GENKA_PLUS = 0         '// ｽｸﾗｯﾌﾟ重量原価プラス           
            SCRAP_FL = genmScrapFl.None     '// 廃材区分 0:無 1:有
            SCRAP_JUR = 0                   '// ｽｸﾗｯﾌﾟ重量    
            SCRAP_GENTANKA = 0              '// ｽｸﾗｯﾌﾟ原単価   
            SCRAP_GENKA = 0                 '// ｽｸﾗｯﾌﾟ原価     
            SHIJISYO_FL = 0                 '// 指示書フラグ           
            MNT_PG_ID = ""                  '// メンテナンスプログラムid
            MNT_PC_NM = ""                  '// メンテナンスPC名
            TRK_YMD = ""                    '// 登録日              
            MNT_YMD = ""                    '// メンテナンス日       
            CHG_YMD = ""                    '// 変更日           
            INPMAN = ""                     '// 入力者              
            CNTER = 0                       '// 更新カウンタ         
            ' New list instances, so after Initialize this header no longer shares its line lists
            ' with any earlier copy of the structure.
            DetailLines = New List(Of gtypMacBd)
            StockLines = New List(Of gtypMacZai)
            KousinSiji = EditAction.Skip
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            Max_MEI_SEQ = 0
            KAKOUSYU_NM = ""
            '2012/04/03
            JYU_NOUKI_YMD = ""
            JYU_TOKSK_NM = ""

            ' -1 rather than 0, so a value of 0 read back later can be told apart from "never
            ' set".
            CNTER_Sir = -1                   ' 2012/10/03 
            CNTER_JyuHd = -1                 ' 2012/10/03 

        End Sub
    End Structure


    ''' <summary>
    ''' Material (stock) line of a processing slip, held in gtypMacHd.StockLines. It carries its own
    ''' values plus attributes copied from the product, process, surface-area and shape masters.
    ''' </summary>
    Public Structure gtypMacZai
        Public MEI_SEQ As Integer                '// 明細連番
        Public GROUP_NO As Integer               '// グループＮＯ
        Public LINE_NO As Integer                '// 行番号
        Public HIN_CD As String                  '// 品名コード　
        Public SUNPOU_1 As Decimal               '// 寸法１　　
        Public SUNPOU_2 As Decimal               '// 寸法２　　
        Public SUNPOU_4 As Decimal               '// 寸法４　　
        Public SOUKO_CD As String                '// 倉庫コード
        Public SOUKO_RM As String                '// 倉庫名称  
        Public LOT_NO As String                  '// ロット№　 
        Public LOT_RENBAN As Integer             '// ロット連番
        Public HIN_NM1 As String                 '// 品名名称　
        Public KIKAKU As String                  '// 規格　　　
        Public BIKOU As String                   '// 備考　　　
        Public G_TANKA_KBN As String             '// 総額単価区分
        Public TANI_JUR As Decimal               '// 単位重量　
        Public INSU As Decimal                   '// 員数　　　
        Public JUR As Decimal                    '// 重量　　　
        ''' <summary>
        ''' A single cost unit price, kept alongside the separate quantity-based and weight-based
        ''' unit prices that follow.
        ''' </summary>
        Public GENTANKA As Decimal               '// 原単価    　                               '// 2012/8/21AddBy
        Public SUR_GENTANKA As Decimal           '// 数量原単価
        Public JUR_GENTANKA As Decimal           '// 重量原単価
        Public GENKA As Decimal                  '// 原価　　　
        Public TRK_YMD As String                 '// 登録日　　　
        Public MNT_YMD As String                 '// メンテナンス日
        Public CHG_YMD As String                 '// 変更日           
        Public INPMAN As String                  '// 入力者　　　　
        Public CNTER As Integer                  '// ＣＮＴＥＲ　　
        ''' <summary>
        ''' Edit instruction for this line. Initialize sets it to EditAction.Skip.
        ''' </summary>
        Public KousinSiji As EditAction          '// 更新指示  0:更新不要
        ''' <summary>
        ''' The Hin_ fields hold values from the product master for this line's item.
        ''' </summary>
        Public Hin_JIGYOU_CD As String           ' 製品マスタの事業所コード
        Public Hin_JUR_HSU_FL As genmJurHsuFl    ' 製品マスタの重量計算区分   0:0.0Jis 1:0.0Tor 2:0.00Jis 3:0.00Tor
        Public Hin_LOT_FL As genmLotFl           ' 製品マスタのロット管理区分  0:Lot管理なし, 1:Lot管理あり
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal  ' 製品マスタの数量参考原単価(抜)
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal  ' 製品マスタの重量参考原単価(抜)
        Public Hin_SUR_ZAI_TNK As Decimal        ' 製品マスタの数量在庫単価
        Public Hin_JUR_ZAI_TNK As Decimal        ' 製品マスタの重量在庫単価
        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi  ' 製品マスタの在庫要否区分  0:在庫不要, 1:在庫要
        Public Hin_GENKA_HOU As genmGenkaHou     ' 製品マスタの原価方法      0:総平均法, 1:移動平均法, 2:予定価格法, 3:標準原価法,4:個別原価法
        Public Hin_SUR_KANRI_KBN As genmSurKanriKbn 'F 製品マスタの数量管理区分 0:数量管理, 1:数量管理しない
        Public Hin_KNG_HSU_FL As genmKngHsuFl    ' 製品マスタの金額計算区分  0:切り捨て, 1:切り上げ, 2:四捨五入
        ''' <summary>
        ''' The Kou_, Hyo_ and Kei_ fields hold values from the process, surface-area and shape
        ''' masters.
        ''' </summary>
        Public Kou_HIJYU As Decimal              ' 工程マスタの比重     - 1分類のみ
        Public Hyo_METUKE As Decimal             ' 表面積マスタの目付量  - 1分類のみ
        Public Kei_JUR_KEI_FL As genmJurKeiFl    ' 形状マスタの重量計算区分  0:有, 1:無 - 1分類のみ
        Public SurGenTnk_Standard As Decimal     ' 標準数量単価
        Public JurGenTnk_Standard As Decimal     ' 標準重量単価
        Public SurZaikoTnk As Decimal            ' 在庫数量単価
        Public JurZaikoTnk As Decimal            ' 在庫重量単価
        ''' <summary>
        ''' Resets every field to an empty string, 0 or the listed enum default. Unlike gtypMacBd,
        ''' CNTER starts at 0 here.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0
            GROUP_NO = 0
            LINE_NO = 0
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_4 = 0
            SOUKO_CD = ""
            SOUKO_RM = ""
            LOT_NO = ""
            LOT_RENBAN = 0
            HIN_NM1 = ""
            KIKAKU = ""
            BIKOU = ""
            G_TANKA_KBN = ""
            TANI_JUR = 0
            INSU = 0
            JUR = 0
            GENTANKA = 0                            '// 2012/8/21AddBy
            SUR_GENTANKA = 0
            JUR_GENTANKA = 0
            GENKA = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = 0
            KousinSiji = EditAction.Skip
            Hin_JIGYOU_CD = ""                          ' 製品マスタの事業所コード
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis     ' 製品マスタの重量計算区分   0:0.0Jis 1:0.0Tor 2:0.00Jis 3:0.00Tor
            Hin_LOT_FL = genmLotFl.Normal               ' 製品マスタのロット管理区分  0:Lot管理なし, 1:Lot管理あり
            Hin_SUR_HGEN_TNK_NUKI = 0                   ' 製品マスタの数量参考原単価(抜)
            Hin_JUR_HGEN_TNK_NUKI = 0                   ' 製品マスタの重量参考原単価(抜)
            Hin_SUR_ZAI_TNK = 0                         ' 製品マスタの数量在庫単価
            Hin_JUR_ZAI_TNK = 0                         ' 製品マスタの重量在庫単価
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed     ' 製品マスタの在庫要否区分  0:在庫不要, 1:在庫要
            Hin_GENKA_HOU = genmGenkaHou.StandardCost   ' 製品マスタの原価方法      0:総平均法, 1:移動平均法, 2:予定価格法, 3:標準原価法,4:個別原価法
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur 'F 製品マスタの数量管理区分 0:数量管理, 1:数量管理しない
            Hin_KNG_HSU_FL = genmKngHsuFl.Down          ' 製品マスタの金額計算区分  0:切り捨て, 1:切り上げ, 2:四捨五入
            Kou_HIJYU = 0                               ' 工程マスタの比重     - 1分類のみ
            Hyo_METUKE = 0                              ' 表面積マスタの目付量  - 1分類のみ
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed       ' 形状マスタの重量計算区分  0:有, 1:無 - 1分類のみ
            SurGenTnk_Standard = 0                      ' 標準数量単価
            JurGenTnk_Standard = 0                      ' 標準重量単価
            SurZaikoTnk = 0                             ' 在庫数量単価
            JurZaikoTnk = 0                             ' 在庫重量単価
        End Sub

        ''' <summary>
        ''' MemberwiseClone makes a shallow field-by-field copy of the boxed value. The copy is cast
        ''' back and returned as a new structure value.
        ''' </summary>
        Public Function Clone() As gtypMacZai
            Return CType(Me.MemberwiseClone, gtypMacZai)
        End Function
    End Structure

    ''' <summary>
    ''' Detail (product) line of a processing slip, held in gtypMacHd.DetailLines. It has dimensions
    ''' with plus and minus tolerances, lot data, links to the order line, master attributes and lot
    ''' usage counts.
    ''' </summary>
    Public Structure gtypMacBd
        ''' <summary>
        ''' Row check flag. Initialize sets it to False.
        ''' </summary>
        Public DelChk As Boolean
        Public MEI_SEQ As Integer               '// 明細連番
        Public GROUP_NO As Integer              '// グループNO
        Public LINE_NO As Integer               '// 行番号
        Public DENKU_CD As String               '// 伝区コード
        Public HIN_CD As String                 '// 品名コード　
        Public SUNPOU_1 As Decimal              '// 寸法１　　
        Public SUNPOU_2 As Decimal              '// 寸法２　　
        Public SUNPOU_4 As Decimal              '// 寸法４　　
        ''' <summary>
        ''' Plus and minus tolerances for SUNPOU_1, SUNPOU_2 and SUNPOU_4. No tolerance exists for a
        ''' fourth-position dimension numbered 3.
        ''' </summary>
        Public KOUSA_1_P As Decimal             '// 公差１（＋）
        Public KOUSA_1_N As Decimal             '// 公差１（−）
        Public KOUSA_2_P As Decimal             '// 公差２（＋）
        Public KOUSA_2_N As Decimal             '// 公差２（－）
        Public KOUSA_4_P As Decimal             '// 公差４（＋）
        Public KOUSA_4_N As Decimal             '// 公差４（－）
        Public SOUKO_CD As String               '// 倉庫コード
        Public SOUKO_RM As String               '// 倉庫名
        Public LOT_NO As String                 '// ロット番号　　　　
        Public LOT_RENBAN As Integer            '// ロット連番　
        Public HIN_NM1 As String                '// 品名名称
        Public KIKAKU As String                 '// 規格　
        Public BIKOU As String                  '// 備考　
        Public G_TANKA_KBN As String            '// 総額単価区分
        Public TANI_JUR As Decimal              '// 単位重量　
        Public INSU As Decimal                  '// 員数　　　
        Public SUR_TANI_NM As String            '// 数量単位　　　
        Public JUR As Decimal                   '// 重量　
        Public GENTANKA As Decimal              '// 原単価    　                               '// 2012/8/21AddBy
        Public SUR_GENTANKA As Decimal          '// 数量原単価
        Public JUR_GENTANKA As Decimal          '// 重量原単価
        Public GENKA As Decimal                 '// 原価
        Public TRK_YMD As String                '// 登録日　　　
        Public MNT_YMD As String                '// メンテナンス日
        Public CHG_YMD As String                '// 変更日           
        Public INPMAN As String                 '// 入力者　　　　
        Public CNTER As Integer                 '// ＣＮＴＥＲ　　
        '   2010/10/22 追加 Start            -----------------------------------------------------
        Public JDATA_NO As Integer              '// 受注データNo
        Public JYU_NO As String                 '// 受注伝票番号
        Public JMEI_SEQ As Integer              '// 受注明細連番
        Public JLINE_NO As Integer              '// 受注行番号
        '   2010/10/22 追加 End              -----------------------------------------------------
        Public KousinSiji As EditAction         '// 更新指示  0:更新不要
        Public DENKU_RM As String               '// 伝区名称
        Public Hin_JIGYOU_CD As String          ' 製品マスタの事業所コード
        Public Hin_JUR_HSU_FL As genmJurHsuFl   ' 製品マスタの重量計算区分   0:0.0Jis 1:0.0Tor 2:0.00Jis 3:0.00Tor
        Public Hin_LOT_FL As genmLotFl          ' 製品マスタのロット管理区分  0:Lot管理なし, 1:Lot管理あり
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal ' 製品マスタの数量参考原単価(抜)
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal ' 製品マスタの重量参考原単価(抜)
        Public Hin_SUR_ZAI_TNK As Decimal       ' 製品マスタの数量在庫単価
        Public Hin_JUR_ZAI_TNK As Decimal       ' 製品マスタの重量在庫単価
        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi ' 製品マスタの在庫要否区分  0:在庫不要, 1:在庫要
        Public Hin_GENKA_HOU As genmGenkaHou    ' 製品マスタの原価方法      0:総平均法, 1:移動平均法, 2:予定価格法, 3:標準原価法,4:個別原価法
        Public Hin_SUR_KANRI_KBN As genmSurKanriKbn 'F 製品マスタの数量管理区分 0:数量管理, 1:数量管理しない
        Public Hin_KNG_HSU_FL As genmKngHsuFl   ' 製品マスタの金額計算区分  0:切り捨て, 1:切り上げ, 2:四捨五入
        Public Kou_HIJYU As Decimal             ' 工程マスタの比重     - 1分類のみ
        Public Hyo_METUKE As Decimal            ' 表面積マスタの目付量  - 1分類のみ
        Public Kei_JUR_KEI_FL As genmJurKeiFl   ' 形状マスタの重量計算区分  0:有, 1:無 - 1分類のみ
        ''' <summary>
        ''' Usage counts of this item or lot in sales, purchases, cut-outs, processing data and
        ''' processing detail lines. All start at 0.
        ''' </summary>
        Public LotUriCnt As Integer             ' Lot売上げ件数(当該品名が売上げで使用されている件数)
        Public LotNskCnt As Integer             ' Lot仕入件数(当該品名が仕入れで使用されている件数)
        Public LotCutCnt As Integer             ' Lot切出件数(当該品名が切出しに使用されている件数)
        Public LotPrdCnt As Integer             ' Lot製造件数(当該品名が加工データに使用されている件数)
        Public LotMacCnt As Integer             ' Lot加工データ明細件数(当該Lotが加工データ明細に使用されている件数)
        Public SurGenTnk_Standard As Decimal    ' 標準数量単価
        Public JurGenTnk_Standard As Decimal    ' 標準重量単価
        Public SurZaikoTnk As Decimal           ' 在庫数量単価
        Public JurZaikoTnk As Decimal           ' 在庫重量単価
        ''' <summary>
        ''' Resets every field to an empty string, 0, False or the listed enum default. CNTER is the
        ''' one exception.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            MEI_SEQ = 0             '// 明細連番
            GROUP_NO = 0            '// グループNO
            LINE_NO = 0             '// 行番号
            DENKU_CD = ""             '// 伝区コード
            HIN_CD = ""           '// 品名コード　
            SUNPOU_1 = 0           '// 寸法１　　
            SUNPOU_2 = 0           '// 寸法２　　
            SUNPOU_4 = 0           '// 寸法４　　
            KOUSA_1_P = 0               '// 公差１（＋）
            KOUSA_1_N = 0               '// 公差１（−）
            KOUSA_2_P = 0               '// 公差２（＋）
            KOUSA_2_N = 0               '// 公差２（－）
            KOUSA_4_P = 0               '// 公差４（＋）
            KOUSA_4_N = 0               '// 公差４（－）
            SOUKO_CD = ""               '// 倉庫コード
            SOUKO_RM = ""               '// 倉庫名
            LOT_NO = ""         '// ロット番号　　　　
            LOT_RENBAN = 0      '// ロット連番　
            HIN_NM1 = ""         '// 品名名称
            KIKAKU = ""              '// 規格　
            BIKOU = ""                '// 備考　
            G_TANKA_KBN = ""          '// 総額単価区分
            TANI_JUR = 0               '// 単位重量　
            INSU = 0                  '// 員数　　　
            SUR_TANI_NM = ""             '// 数量単位　　　
            JUR = 0                   '// 重量　
            GENTANKA = 0                           '// 2012/8/21AddBy
            SUR_GENTANKA = 0            '// 数量原単価
            JUR_GENTANKA = 0            '// 重量原単価
            GENKA = 0                 '// 原価
            TRK_YMD = ""           '// 登録日　　　
            MNT_YMD = ""             '// メンテナンス日
            CHG_YMD = ""             '// 変更日           
            INPMAN = ""             '// 入力者　　　　
            ' The detail line counter starts at -1, while gtypMacZai.Initialize sets its own CNTER
            ' to 0.
            CNTER = -1               '// ＣＮＴＥＲ　To2012/10/03    from 0
            '   2010/10/22 追加 Start            -----------------------------------------------------
            JDATA_NO = 0                '// 受注データNo		
            JYU_NO = ""                 '// 受注伝票番号	
            JMEI_SEQ = 0                '// 受注明細連番	
            JLINE_NO = 0                '// 受注行番号	
            '   2010/10/22 追加 End              -----------------------------------------------------
            KousinSiji = EditAction.Skip  '// 更新指示  0:更新不要
            DENKU_RM = ""               '// 伝区名称
            Hin_JIGYOU_CD = ""                          ' 製品マスタの事業所コード
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis     ' 製品マスタの重量計算区分   0:0.0Jis 1:0.0Tor 2:0.00Jis 3:0.00Tor
            Hin_LOT_FL = genmLotFl.Normal               ' 製品マスタのロット管理区分  0:Lot管理なし, 1:Lot管理あり
            Hin_SUR_HGEN_TNK_NUKI = 0                   ' 製品マスタの数量参考原単価(抜)
            Hin_JUR_HGEN_TNK_NUKI = 0                   ' 製品マスタの重量参考原単価(抜)
            Hin_SUR_ZAI_TNK = 0                         ' 製品マスタの数量在庫単価
            Hin_JUR_ZAI_TNK = 0                         ' 製品マスタの重量在庫単価
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed     ' 製品マスタの在庫要否区分  0:在庫不要, 1:在庫要
            Hin_GENKA_HOU = genmGenkaHou.StandardCost   ' 製品マスタの原価方法      0:総平均法, 1:移動平均法, 2:予定価格法, 3:標準原価法,4:個別原価法
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur 'F 製品マスタの数量管理区分 0:数量管理, 1:数量管理しない
            Hin_KNG_HSU_FL = genmKngHsuFl.Down          ' 製品マスタの金額計算区分  0:切り捨て, 1:切り上げ, 2:四捨五入
            Kou_HIJYU = 0                               ' 工程マスタの比重     - 1分類のみ
            Hyo_METUKE = 0                              ' 表面積マスタの目付量  - 1分類のみ
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed       ' 形状マスタの重量計算区分  0:有, 1:無 - 1分類のみ
            LotUriCnt = 0                               ' Lot売上げ件数(当該品名が売上げで使用されている件数)
            LotNskCnt = 0                               ' Lot仕入件数(当該品名が仕入れで使用されている件数)
            LotCutCnt = 0                               ' Lot切出件数(当該品名が切出しに使用されている件数)
            LotPrdCnt = 0                               ' Lot製造件数(当該品名が加工データに使用されている件数)
            LotMacCnt = 0                               ' Lot加工データ明細件数(当該Lotが加工データ明細に使用されている件数)
            SurGenTnk_Standard = 0                      ' 標準数量単価
            JurGenTnk_Standard = 0                      ' 標準重量単価
            SurZaikoTnk = 0                             ' 在庫数量単価
            JurZaikoTnk = 0                             ' 在庫重量単価
        End Sub

        ''' <summary>
        ''' Returns a shallow field-by-field copy of this line as a new structure value, in the same
        ''' way as gtypMacZai.Clone.
        ''' </summary>
        Public Function Clone() As gtypMacBd
            Return CType(Me.MemberwiseClone, gtypMacBd)
        End Function
    End Structure
End Class
