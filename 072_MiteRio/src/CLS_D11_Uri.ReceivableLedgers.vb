' Posts one sales slip, identified by company code and data number, into three derived ledger
' tables: R11_URINYUKN, R12_SEIQ and R31_SOUKO_HIN. Each insert method builds a single
' INSERT...SELECT statement over the sales header D11_URI_HD, its body D12_URI_BD and the
' slip-type table C06_DENKU, and runs it through m_Com01.RunSql. It then turns the returned
' Com01Err status into a Japanese message in PO_ErrMsg, and returns 0 on success or -255 on any
' failure. The two delete methods remove rows of the same data number, limited to fixed
' classification codes that depend on PI_IsIkkatuZei. Every statement fills its audit columns from
' the globals gstrTanmatuName and gstrInpMan, the literal program id 'D57' and the caller's
' PI_MntYmd.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.Data.SqlClient

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' 砂ทุ匚Ek
    ''' </summary>
    ''' <param name="PI_KaisyaCd">ั</param>
    ''' <param name="PI_DataNo">ๆทุmo</param>
    ''' <param name="PI_MntYmd">ฟท๚ฉ</param>
    ''' <param name="PO_ErrMsg">otbZ[W</param>
    ''' <returns>0:ณํIน, 0ศO:G[</returns>
    ''' <remarks>ZoฟีธภsขDon</remarks>
    Private Function Insert_R11_URINYUKN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                         ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 and becomes 0 only in the success branch, so every failure
        ' returns -255, including a caught exception; the reason is left in PO_ErrMsg.
        Insert_R11_URINYUKN = -255
        Dim stb As System.Text.StringBuilder = New System.Text.StringBuilder
        ' Holds RunSql's status. PrKeyErr and LockErr each get their own message, any other
        ' nonzero value gets a generic insert-failure message, and each message ends with the data
        ' number so the user can see which slip failed.
        Dim sqlStatus As Com01Def.Com01Err

        Try
            ' Clearing the ByRef message first means a successful call always hands back an empty
            ' string, whatever the caller passed in.
            PO_ErrMsg = ""

            stb.Length = 0
            ' INSERT...SELECT maps columns by position, not by name, so this list must line up
            ' one-for-one with the SELECT list below; a new column has to be added in both places,
            ' and also in GROUP BY if it is not aggregated.
            stb.AppendLine("INSERT INTO R11_URINYUKN (")
            stb.AppendLine(" KAISYA_CD, ")
            stb.AppendLine(" SEQSK_CD, ")
            stb.AppendLine(" TOKSK_CD, ")
            stb.AppendLine(" GENBA_CD, ")
            stb.AppendLine(" SETL_YMD, ")
            stb.AppendLine(" MON_SIMYMD, ")
            stb.AppendLine(" DEN_YMD, ")
            stb.AppendLine(" JIGYOU_CD, ")
            stb.AppendLine(" DEN_BNR_CD, ")
            stb.AppendLine(" DATA_NO, ")
            stb.AppendLine(" DENKU_CD, ")
            stb.AppendLine(" KAZEI_CD, ")
            stb.AppendLine(" ZEIRIT, ")
            stb.AppendLine(" ZEIOFF, ")
            stb.AppendLine(" ZEI, ")
            stb.AppendLine(" IKKATUZEI, ")
            stb.AppendLine(" KEIJO_FL, ")
            stb.AppendLine(" MNT_PG_ID, ")
            stb.AppendLine(" MNT_PC_NM, ")
            stb.AppendLine(" TRK_YMD, ")
            stb.AppendLine(" MNT_YMD, ")
            stb.AppendLine(" INPMAN ")
            stb.AppendLine(") ")
            ' Because of the GROUP BY, each output row is one header combined with one distinct
            ' DENKU_CD/KAZEI_CD/ZEIRIT set from the body, not one row per body line.
            stb.AppendLine("SELECT ")
            stb.AppendLine(" UH.KAISYA_CD, ")
            stb.AppendLine(" UH.SEQSK_CD, ")
            stb.AppendLine(" UH.TOKSK_CD, ")
            stb.AppendLine(" UH.GENBA_CD, ")
            stb.AppendLine(" UH.SETL_YMD, ")
            stb.AppendLine(" UH.MON_SIMYMD, ")
            stb.AppendLine(" UH.DEN_YMD, ")
            stb.AppendLine(" UH.JIGYOU_CD, ")
            ' The classification is the first character of the slip-type code; for example, a
            ' DENKU_CD of '961' yields '9'.
            stb.AppendLine(" LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, ")
            stb.AppendLine(" UH.DATA_NO, ")
            stb.AppendLine(" UB.DENKU_CD, ")
            stb.AppendLine(" UB.KAZEI_CD, ")
            stb.AppendLine(" UB.ZEIRIT, ")
            ' Body amounts are summed per group and then multiplied by the slip type's URIK_FUGO.
            ' Two lines of 1000 and 500 with URIK_FUGO -1 post -1500; with URIK_FUGO 1 they post
            ' 1500.
            stb.AppendLine(" (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, ")
            stb.AppendLine(" (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, ")
            stb.AppendLine(" (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, ")
            stb.AppendLine(" UH.KEIJO_FL, ")
            ' The literal 'D57' fills MNT_PG_ID, and the next value fills MNT_PC_NM from
            ' gstrTanmatuName.
            stb.AppendLine(" 'D57', ")
            ' Each single quote is doubled so the value stays one T-SQL string literal; for
            ' example, a'b is emitted as 'a''b'.
            stb.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")
            ' The same PI_MntYmd is written to both TRK_YMD and MNT_YMD, so every row inserted
            ' here has equal registration and maintenance dates.
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            stb.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            stb.AppendLine("FROM ")
            stb.AppendLine(" D11_URI_HD AS UH ")
            ' With an inner join, a header that has no body lines for this company selects no rows
            ' at all.
            stb.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            stb.AppendLine("  (UH.DATA_NO = UB.DATA_NO AND ")
            stb.AppendLine("   UB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            ' Body lines whose DENKU_CD has no C06_DENKU row for the company are dropped from the
            ' totals.
            stb.AppendLine(" INNER JOIN C06_DENKU AS DK ON ")
            stb.AppendLine("  (UB.DENKU_CD = DK.DENKU_CD AND ")
            stb.AppendLine("   DK.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine("WHERE ")
            ' Slip types whose multiplier is zero produce no ledger row, rather than a row of zero
            ' amounts.
            stb.AppendLine(" DK.URIK_FUGO <> 0 AND ")
            ' PI_DataNo is an Integer, so it is concatenated without quotes.
            stb.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            stb.AppendLine(" UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' SQL Server requires every non-aggregated SELECT column to appear here. DK.URIK_FUGO
            ' is included because it multiplies the sums outside the aggregate.
            stb.AppendLine("GROUP BY ")
            stb.AppendLine(" UH.KAISYA_CD, ")
            stb.AppendLine(" UH.SEQSK_CD, ")
            stb.AppendLine(" UH.TOKSK_CD, ")
            stb.AppendLine(" UH.GENBA_CD, ")
            stb.AppendLine(" UH.SETL_YMD, ")
            stb.AppendLine(" UH.MON_SIMYMD, ")
            stb.AppendLine(" UH.DEN_YMD, ")
            stb.AppendLine(" UH.JIGYOU_CD, ")
            stb.AppendLine(" UH.DATA_NO, ")
            stb.AppendLine(" UB.DENKU_CD, ")
            stb.AppendLine(" UB.KAZEI_CD, ")
            stb.AppendLine(" UB.ZEIRIT, ")
            stb.AppendLine(" DK.URIK_FUGO, ")
            stb.AppendLine(" UH.KEIJO_FL ")

            'SQL
            sqlStatus = m_Com01.RunSql(stb.ToString, 0)

            'Ek
            If sqlStatus = Com01Def.Com01Err.PrKeyErr Then
                '主キーエラー
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                    & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
            ElseIf sqlStatus = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                    & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
            ElseIf CInt(sqlStatus) <> 0 Then
                'その他エラー
                PO_ErrMsg = "得意先売上入金累計の追加に失敗しました。" _
                    & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
            Else
                '正常終了
                Insert_R11_URINYUKN = 0
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method's own frame. The message therefore reads:
            ' the exception text, a blank line, the declaring type, then this method's name.
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString & _
                vbCrLf & stackFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 砂v
    ''' </summary>
    ''' <param name="PI_KaisyaCd">ั</param>
    ''' <param name="PI_DataNo">ๆทุmo</param>
    ''' <param name="PO_ErrMsg">otbZ[W</param>
    ''' <returns>0:ณํIน, 0ศO:G[</returns>
    ''' <remarks>ZoฟีธC³sขDon</remarks>
    Private Function Delete_R11_URINYUKN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                         ByVal PI_IsIkkatuZei As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Uses the same -255 failure convention as the insert methods.
        Delete_R11_URINYUKN = -255
        Try
            PO_ErrMsg = ""
            Dim status As Com01Def.Com01Err
            ' Each fragment ends in "AND ", so the company condition appended last always closes
            ' the WHERE chain.
            Dim skSql As String = ""

            skSql = skSql & "DELETE FROM R11_URINYUKN "
            skSql = skSql & "WHERE "
            ' DATA_NO and KAISYA_CD together confine the delete to one slip of one company.
            skSql = skSql & " DATA_NO = " & PI_DataNo & " AND "
            'ใzXpL[๐pฎบ`
            If (PI_IsIkkatuZei = True) Then '[ๆช๐ 512h
                ' When PI_IsIkkatuZei is True, only rows that have both DEN_BNR_CD '9' and
                ' DENKU_CD '991' are removed; other rows of the same data number remain.
                skSql = skSql & " DEN_BNR_CD = '9' AND "
                skSql = skSql & " DENKU_CD = '991' AND "
            Else '[ๆช๐ 512hศO
                ' Otherwise, rows with DEN_BNR_CD '5' or DENKU_CD '961'/'971' are removed. The
                ' outer parentheses matter: without them, AND binds tighter than OR, and
                ' '961'/'971' rows of every data number for the company would match.
                skSql = skSql & " ((DEN_BNR_CD = '5') OR "
                skSql = skSql & "  (DENKU_CD IN ('961', '971'))) AND "
            End If
            skSql = skSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL
            status = m_Com01.RunSql(skSql, 0)
            ' There is no primary-key branch here. LockErr gets its own message, and any other
            ' nonzero status falls to the generic update-failure message.
            If (status = Com01Def.Com01Err.LockErr) Then
                'bNGb
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                ' The data number is appended on a second line, in the same format as the insert
                ' messages.
                PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                            "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
            ElseIf (CInt(status) <> 0) Then
                'bNGOG
                PO_ErrMsg = "得意先売上入金累計の更新に失敗しました。"
                ' Builds the generic failure message in the same two-line form.
                PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                            "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
            Else
                'ณํIน
                Delete_R11_URINYUKN = 0
            End If
        Catch ex As Exception
            ' Reports the exception text together with this method's type and name, as in the
            ' insert methods.
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString & _
                vbCrLf & stackFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 砂Ekฟ
    ''' </summary>
    ''' <param name="PI_KaisyaCd">ั</param>
    ''' <param name="PI_DataNo">ๆทุmo</param>
    ''' <param name="PI_MntYmd">ฟท๚ฉ</param>
    ''' <param name="PO_ErrMsg">otbZ[W</param>
    ''' <returns>0:ณํIน, 0ศO:G[</returns>
    ''' <remarks>ZoฟีธภsขD</remarks>
    Private Function Insert_R12_SEIQ(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                     ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Builds the same statement as Insert_R11_URINYUKN, except that the date columns differ
        ' and the result goes into R12_SEIQ.
        Insert_R12_SEIQ = -255
        Dim stb As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim sqlStatus As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            stb.Length = 0
            ' The column list must match the SELECT list position by position. This table has
            ' SEIQ_YMD where R11 has SETL_YMD, MON_SIMYMD and DEN_YMD.
            stb.AppendLine("INSERT INTO R12_SEIQ (")
            stb.AppendLine(" KAISYA_CD, ")
            stb.AppendLine(" SEQSK_CD, ")
            stb.AppendLine(" TOKSK_CD, ")
            stb.AppendLine(" GENBA_CD, ")
            stb.AppendLine(" SEIQ_YMD, ")
            stb.AppendLine(" JIGYOU_CD, ")
            stb.AppendLine(" DEN_BNR_CD, ")
            stb.AppendLine(" DATA_NO, ")
            stb.AppendLine(" DENKU_CD, ")
            stb.AppendLine(" KAZEI_CD, ")
            stb.AppendLine(" ZEIRIT, ")
            stb.AppendLine(" ZEIOFF, ")
            stb.AppendLine(" ZEI, ")
            stb.AppendLine(" IKKATUZEI, ")
            stb.AppendLine(" KEIJO_FL, ")
            stb.AppendLine(" MNT_PG_ID, ")
            stb.AppendLine(" MNT_PC_NM, ")
            stb.AppendLine(" TRK_YMD, ")
            stb.AppendLine(" MNT_YMD, ")
            stb.AppendLine(" INPMAN ")
            stb.AppendLine(") ")
            stb.AppendLine("SELECT ")
            stb.AppendLine(" UH.KAISYA_CD, ")
            stb.AppendLine(" UH.SEQSK_CD, ")
            stb.AppendLine(" UH.TOKSK_CD, ")
            stb.AppendLine(" UH.GENBA_CD, ")
            ' SEIQ_YMD is taken from the header's SIME_YMD, which is why SIME_YMD appears in the
            ' GROUP BY instead of the other three dates.
            stb.AppendLine(" UH.SIME_YMD AS SEIQ_YMD, ")
            stb.AppendLine(" UH.JIGYOU_CD, ")
            stb.AppendLine(" LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, ")
            stb.AppendLine(" UH.DATA_NO, ")
            stb.AppendLine(" UB.DENKU_CD, ")
            stb.AppendLine(" UB.KAZEI_CD, ")
            stb.AppendLine(" UB.ZEIRIT, ")
            ' Totals are summed per group and multiplied by URIK_FUGO, the same way as in R11, so
            ' both ledgers carry the same signed amounts for a slip.
            stb.AppendLine(" (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, ")
            stb.AppendLine(" (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, ")
            stb.AppendLine(" (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, ")
            stb.AppendLine(" UH.KEIJO_FL, ")
            stb.AppendLine(" 'D57', ")
            stb.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            stb.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            stb.AppendLine("FROM ")
            stb.AppendLine(" D11_URI_HD AS UH ")
            stb.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            stb.AppendLine("  (UH.DATA_NO = UB.DATA_NO AND ")
            stb.AppendLine("   UB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine(" INNER JOIN C06_DENKU AS DK ON ")
            stb.AppendLine("  (UB.DENKU_CD = DK.DENKU_CD AND ")
            stb.AppendLine("   DK.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine("WHERE ")
            ' Slip types whose multiplier is zero are skipped here as well.
            stb.AppendLine(" DK.URIK_FUGO <> 0 AND ")
            stb.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            stb.AppendLine(" UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' Every plain SELECT column, plus DK.URIK_FUGO, must be listed for the aggregation to
            ' be valid.
            stb.AppendLine("GROUP BY ")
            stb.AppendLine(" UH.KAISYA_CD, ")
            stb.AppendLine(" UH.SEQSK_CD, ")
            stb.AppendLine(" UH.TOKSK_CD, ")
            stb.AppendLine(" UH.GENBA_CD, ")
            stb.AppendLine(" UH.SIME_YMD, ")
            stb.AppendLine(" UH.JIGYOU_CD, ")
            stb.AppendLine(" UH.DATA_NO, ")
            stb.AppendLine(" UB.DENKU_CD, ")
            stb.AppendLine(" UB.KAZEI_CD, ")
            stb.AppendLine(" UB.ZEIRIT, ")
            stb.AppendLine(" DK.URIK_FUGO, ")
            stb.AppendLine(" UH.KEIJO_FL ")

            'SQL
            sqlStatus = m_Com01.RunSql(stb.ToString, 0)

            'Ek
            If sqlStatus = Com01Def.Com01Err.PrKeyErr Then
                '主キーエラー
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                    & vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
            ElseIf sqlStatus = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                    & vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
            ElseIf CInt(sqlStatus) <> 0 Then
                'その他エラー
                PO_ErrMsg = "得意先請求累計の追加に失敗しました。" _
                    & vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
            Else
                '正常終了
                Insert_R12_SEIQ = 0
            End If
        Catch ex As Exception
            ' Reports the exception text with this method's type and name.
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString & _
                vbCrLf & stackFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 砂v
    ''' </summary>
    ''' <param name="PI_KaisyaCd">ั</param>
    ''' <param name="PI_DataNo">ๆทุmo</param>
    ''' <param name="PO_ErrMsg">otbZ[W</param>
    ''' <returns>0:ณํIน, 0ศO:G[</returns>
    ''' <remarks>ZoฟีธC³sขD</remarks>
    Private Function Delete_R12_SEIQ(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                     ByVal PI_IsIkkatuZei As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 unless the delete reports status 0.
        Delete_R12_SEIQ = -255
        Try
            PO_ErrMsg = ""
            Dim status As Com01Def.Com01Err
            Dim skSql As String = ""

            skSql = skSql & "DELETE FROM R12_SEIQ "
            skSql = skSql & "WHERE "
            ' Limits the delete to one data number; the company condition below closes the chain.
            skSql = skSql & " DATA_NO = " & PI_DataNo & " AND "
            'ใzXpL[๐pฎบ`
            If (PI_IsIkkatuZei = True) Then '[ๆช๐ 512h
                ' This filter is identical to the one in Delete_R11_URINYUKN, so with the same
                ' arguments both methods remove the same classification of rows.
                skSql = skSql & " DEN_BNR_CD = '9' AND "
                skSql = skSql & " DENKU_CD = '991' AND "
            Else '[ๆช๐ 512hศO
                ' The parentheses keep the OR inside the AND chain, so rows of other data numbers
                ' are never matched.
                skSql = skSql & " ((DEN_BNR_CD = '5') OR "
                skSql = skSql & "  (DENKU_CD IN ('961', '971'))) AND "
            End If
            skSql = skSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL
            status = m_Com01.RunSql(skSql, 0)
            ' Only LockErr is singled out; any other nonzero status gets the generic message.
            If (status = Com01Def.Com01Err.LockErr) Then
                'bNGb
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                            "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
            ElseIf (CInt(status) <> 0) Then
                'bNGOG
                PO_ErrMsg = "得意先請求累計の更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                            "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
            Else
                'ณํIน
                Delete_R12_SEIQ = 0
            End If
        Catch ex As Exception
            ' Reports the exception text with this method's type and name.
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString & _
                vbCrLf & stackFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' q667 fl0̎AR31֒ljT
    ''' </summary>
    ''' <param name="PI_KaisyaCd">ั</param>
    ''' <param name="PI_DataNo">ๆทุmo</param>
    ''' <param name="PI_MntYmd">ฟท๚ฉ</param>
    ''' <param name="PO_ErrMsg">otbZ[W</param>
    ''' <returns>0:ณํIน, 0ศO:G[</returns>
    ''' <remarks>Ziฟีธj</remarks>
    Public Function Insert_R31_SOUKO_HIN_UriStart(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                                  ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Unlike the other methods in this file, this one is Public. It returns 0 on success and
        ' -255 on failure.
        Insert_R31_SOUKO_HIN_UriStart = -255
        Dim stb As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim sqlStatus As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            stb.Length = 0
            ' There is no GROUP BY here, so each qualifying body line becomes its own row,
            ' identified by DATA_NO and MEI_SEQ.
            stb.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            stb.AppendLine(" KAISYA_CD, ")
            stb.AppendLine(" SOUKO_CD, ")
            stb.AppendLine(" HIN_CD, ")
            stb.AppendLine(" DEN_YMD, ")
            stb.AppendLine(" INOUT_YMD, ")
            stb.AppendLine(" DEN_BNR_CD, ")
            stb.AppendLine(" DATA_NO, ")
            stb.AppendLine(" MEI_SEQ, ")
            stb.AppendLine(" KANRI_NO, ")
            stb.AppendLine(" DENKU_CD, ")
            stb.AppendLine(" HIN_SYU_BNR, ")
            stb.AppendLine(" SUR, ")
            stb.AppendLine(" ZEIOFF, ")
            stb.AppendLine(" SYUKKA_DATA_NO, ")
            stb.AppendLine(" MNT_PG_ID, ")
            stb.AppendLine(" MNT_PC_NM, ")
            stb.AppendLine(" TRK_YMD, ")
            stb.AppendLine(" MNT_YMD, ")
            stb.AppendLine(" INPMAN ")
            stb.AppendLine(") ")
            stb.AppendLine("SELECT ")
            stb.AppendLine(" D11.KAISYA_CD, ")
            stb.AppendLine(" D12.SOUKO_CD, ")
            stb.AppendLine(" D12.HIN_CD, ")
            stb.AppendLine(" D11.DEN_YMD, ")
            ' INOUT_YMD takes HAIT_YMD unless it is blank after RTRIM, in which case it falls back
            ' to DEN_YMD. A NULL HAIT_YMD does not match WHEN '', so the ELSE branch yields NULL.
            stb.AppendLine(" (CASE RTRIM(D11.HAIT_YMD) ")
            stb.AppendLine("   WHEN '' THEN D11.DEN_YMD ")
            stb.AppendLine("   ELSE D11.HAIT_YMD ")
            stb.AppendLine("  END) AS INOUT_YMD, ")
            stb.AppendLine(" LEFT(D12.DENKU_CD, 1) AS DEN_BNR_CD, ")
            stb.AppendLine(" D11.DATA_NO, ")
            stb.AppendLine(" D12.MEI_SEQ, ")
            ' The body's KIKAKU value is stored in the KANRI_NO column, matched by position.
            stb.AppendLine(" D12.KIKAKU, ")
            stb.AppendLine(" D12.DENKU_CD, ")
            stb.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS HIN_SYU_BNR, ")
            ' Quantity is multiplied by both multipliers. For example, 3 units with SUR_FUGO -1
            ' and ZAIK_FUGO 1 give -3, and with both set to -1 they give 3.
            stb.AppendLine(" (D12.SUR * C06.SUR_FUGO * C06.ZAIK_FUGO) AS SUR, ")
            ' ZEIOFF in this table is the recalculated cost from the derived table, signed the
            ' same way as the quantity, not the sale amount.
            stb.AppendLine(" (D12.RECALC_GENKA * C06.SUR_FUGO * C06.ZAIK_FUGO) AS ZEIOFF, ")
            stb.AppendLine(" D12.SYUKKA_DATA_NO, ")
            stb.AppendLine(" 'D57', ")
            stb.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            stb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            stb.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            stb.AppendLine("FROM ")
            stb.AppendLine(" D11_URI_HD AS D11 ")
            ' The derived table reuses the alias D12 and is already limited to this data number
            ' and company, so the outer join only sees this slip's lines.
            stb.AppendLine(" INNER JOIN ( ")
            stb.AppendLine("")
            stb.AppendLine("/* ↓ 端数処理前の原価を再計算した売上ボディの結果セット ↓ */ ")
            stb.AppendLine("SELECT")
            stb.AppendLine(" D12.KAISYA_CD, D12.DATA_NO, D12.SYUKKA_DATA_NO, D12.SOUKO_CD, D12.HIN_CD, D12.DENKU_CD, D12.HIN_SYU_CD, ")
            stb.AppendLine(" D12.SUR, D12.ZEIRIT, ")
            stb.AppendLine(" D12.MEI_SEQ, D12.KIKAKU, ")
            ' RECALC_GENKA is SUR × GENTANKA unless either one is zero, in which case the stored
            ' GENKA is used. For example, SUR 3 with GENTANKA 120.5 gives 361.5; with SUR 0 the
            ' stored GENKA is kept.
            stb.AppendLine(" (CASE ")
            stb.AppendLine("   WHEN ((D12.SUR = 0) OR (D12.GENTANKA = 0)) THEN D12.GENKA ")
            stb.AppendLine("   ELSE (D12.SUR * D12.GENTANKA) ")
            stb.AppendLine("  END) AS RECALC_GENKA ")
            stb.AppendLine("FROM ")
            stb.AppendLine(" D12_URI_BD AS D12 ")
            stb.AppendLine("WHERE ")
            stb.AppendLine(" D12.DATA_NO = " & PI_DataNo & " AND ")
            stb.AppendLine(" D12.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            stb.AppendLine("/* ↑ 端数処理前の原価を再計算した売上ボディの結果セット ↑ */ ")
            stb.AppendLine("")
            stb.AppendLine(" ) AS D12 ON ")
            stb.AppendLine("  (D11.DATA_NO = D12.DATA_NO AND ")
            stb.AppendLine("   D12.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            stb.AppendLine("  (D12.DENKU_CD = C06.DENKU_CD AND ")
            stb.AppendLine("   C06.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            ' An inner join, so lines whose item has no M52_HIN row for the company are not
            ' posted.
            stb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            stb.AppendLine("  (D12.HIN_CD = M52.HIN_CD AND ")
            stb.AppendLine("   M52.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            stb.AppendLine("  (D12.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            stb.AppendLine("   M62.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            stb.AppendLine("WHERE ")
            stb.AppendLine(" D11.DATA_NO = " & PI_DataNo & " AND ")
            ' Lines with a blank warehouse code or item code are skipped.
            stb.AppendLine(" RTRIM(D12.SOUKO_CD) <> '' AND ")
            stb.AppendLine(" RTRIM(D12.HIN_CD) <> '' AND ")
            ' Lines whose slip type has either multiplier set to zero are excluded.
            stb.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            stb.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")
            ' Only items whose ZAIKO_YOUHI is 1 are posted. The numbers are concatenated into the
            ' SQL as plain literals.
            stb.AppendLine(" M52.ZAIKO_YOUHI = " & 1 & " AND ")
            ' Only item kinds whose HIN_SYU_BNR is below 101 are included.
            stb.AppendLine(" M62.HIN_SYU_BNR < " & 101 & " AND ")
            ' Only body lines with SYUKKA_DATA_NO equal to 0 are posted; lines that carry a
            ' nonzero value are left out.
            stb.AppendLine(" D12.SYUKKA_DATA_NO = 0 AND ")
            stb.AppendLine(" D11.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            'SQL
            sqlStatus = m_Com01.RunSql(stb.ToString, 0)

            'Ek
            If sqlStatus = Com01Def.Com01Err.PrKeyErr Then
                '主キーエラー
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                    & vbCrLf & "(倉庫商品累計(販売分)　売上データNo[" & PI_DataNo & "])"
            ElseIf sqlStatus = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                    & vbCrLf & "(倉庫商品累計(販売分)　売上データNo[" & PI_DataNo & "])"
            ElseIf CInt(sqlStatus) <> 0 Then
                'その他エラー
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" _
                    & vbCrLf & "(倉庫商品累計(販売分)　売上データNo[" & PI_DataNo & "])"
            Else
                '正常終了
                Insert_R31_SOUKO_HIN_UriStart = 0
            End If
        Catch ex As Exception
            ' Reports the exception text with this method's type and name, as the other methods
            ' do.
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString & _
                vbCrLf & stackFrame.GetMethod.Name

        End Try

    End Function

End Class
