Option Strict Off
Option Explicit On

Imports System.Text
Imports MiteRio.Com01Def
Imports MiteRio.FKDef
Imports GrapeCity.Win.Editors

Partial Public Class CLS_D31_Sir

    ''' ==================================================================================================================
    ''' <summary>
    ''' 有効在庫テーブルの更新(更新区分の更新) 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_NyuukaFl">(INP)更新区分(0:入荷取消、1:入荷)</param>
    ''' <param name="PI_HdataNo">(INP)発注データNo</param>
    ''' <param name="PI_HMeiSeq">(INP)発注明細SEQNo</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Function Update_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_NyuukaFl As genmNyuukaFl,
                                               ByVal PI_HdataNo As Integer, ByVal PI_HMeiSeq As Integer,
                                               ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 and is set to 0 only at the end of the Try block. Every early
        ' Exit Function and every caught exception therefore returns -255, and callers read
        ' PO_ErrMsg for the reason.
        Update_R32_YUKO_SOUKO_HIN = -255

        Try
            ' The message is cleared first, so a call that returns 0 hands back an empty message:
            ' PO_ErrMsg is set only on the failure paths.
            PO_ErrMsg = ""

            Dim Sql As New StringBuilder(128)
            Dim reccnt As Integer

            '===== SQL文 =====
            Sql.Length = 0
            Sql.Append("UPDATE R32_YUKO_SOUKO_HIN ")
            Sql.Append("SET ")
            ' Only genmNyuukaFl.All writes YUKO_FL = 0. Every other value of PI_NyuukaFl writes 1,
            ' so a new member added to the enumeration would fall into the 1 branch.
            If PI_NyuukaFl = genmNyuukaFl.All Then
                Sql.Append("YUKO_FL = 0 ")
            Else
                Sql.Append("YUKO_FL = 1 ")
            End If
            ' Rows are matched with DEN_BNR_CD fixed to '0', DATA_NO and MEI_SEQ taken from
            ' PI_HdataNo and PI_HMeiSeq, and a company code taken from the shared gstrKaiCd value.
            Sql.Append("WHERE ")
            Sql.Append(" DEN_BNR_CD = '0' AND ")
            Sql.Append(" DATA_NO = " & PI_HdataNo & " AND ")
            Sql.Append(" MEI_SEQ   = " & PI_HMeiSeq & " AND ")
            Sql.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' RunSql executes the text and writes the affected row count into reccnt. Here the
            ' count is never checked, so an update that matches no row still reports success.
            Select Case m_Com01.RunSql(Sql.ToString, reccnt)
                Case Com01Err.Ok
                    '処理なし
                Case Com01Err.LockErr
                    ' LockErr gets its own message saying the row is busy on this or another
                    ' terminal. The order data number and SEQ are appended so the user can tell
                    ' which row failed.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(有効在庫テーブル　発注データNo[" & PI_HdataNo & "]　発注明細SEQ[" & PI_HMeiSeq & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "有効在庫区分の更新に失敗しました。" & vbCrLf &
                                "(有効在庫テーブル　発注データNo[" & PI_HdataNo & "]　発注明細SEQ[" & PI_HMeiSeq & "])"
                    Exit Function
            End Select

            ' Reached whenever RunSql returned Ok, whatever the row count.
            Update_R32_YUKO_SOUKO_HIN = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the running method, so the message ends with this
            ' class's type name and the method name. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

    ''' ==================================================================================================================
    ''' <summary>
    ''' 売上データヘッダ(D11_URI_HD)の更新 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_DataNo">(INP)データNo</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Public Function Update_D11_URI_HD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' The same result convention applies: -255 on every exit except the final assignment after
        ' a successful update.
        Update_D11_URI_HD = -255

        Try
            PO_ErrMsg = ""

            Dim Sql As New StringBuilder(128)
            Dim reccnt As Integer

            '===== SQL文 =====
            Sql.Length = 0
            Sql.Append("UPDATE D11_URI_HD SET ")
            ' Only CNTER changes, and the increment is done inside the statement. No earlier read
            ' of the counter is needed, and each successful call adds exactly one to the matched
            ' row.
            Sql.Append(" CNTER = (CNTER + 1) ")
            Sql.Append("WHERE ")
            Sql.Append(" DATA_NO = " & PI_DataNo & " AND ")
            Sql.Append(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            Select Case m_Com01.RunSql(Sql.ToString, reccnt)
                Case Com01Err.Ok
                    ' Unlike the R32 and D12 updates, success with reccnt = 0 counts as a failure
                    ' here. A header missing for PI_DataNo and PI_KaisyaCd returns -255 with the
                    ' "no data to update" message.
                    If reccnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                        Exit Function
                    End If
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf &
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            ' Reached only when RunSql returned Ok and at least one row was changed.
            Update_D11_URI_HD = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The error text carries the exception message plus the type and method name of this
            ' function.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

    ''' ==================================================================================================================
    ''' <summary>
    ''' 売上データボディ(D12_URI_BD)の更新 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_DataNo">(INP)データNo</param>
    ''' <param name="PI_MeiSeq">(INP)明細SEQ</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Public Function Update_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MeiSeq As Integer,
                                      ByVal PI_SirDataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the statement runs with an Ok result.
        Update_D12_URI_BD = -255

        Try
            PO_ErrMsg = ""

            Dim Sql As New StringBuilder(128)
            Dim reccnt As Integer

            '===== SQL文 =====
            Sql.Length = 0
            Sql.Append("UPDATE D12_URI_BD SET ")
            ' SIR_DATA_NO is set to PI_SirDataNo, and PI_MntYmd goes into both MNT_YMD and
            ' CHG_YMD. INPMAN comes from the shared gstrInpMan, not from a parameter.
            Sql.Append(" SIR_DATA_NO = " & PI_SirDataNo & ", ")
            Sql.Append(" MNT_YMD = '" & PI_MntYmd & "', ")
            Sql.Append(" CHG_YMD = '" & PI_MntYmd & "', ")
            Sql.Append(" INPMAN = '" & gstrInpMan & "', ")
            ' CNTER is raised by one in the statement itself, as in the other update methods of
            ' this class.
            Sql.Append(" CNTER = (CNTER + 1) ")
            Sql.Append("WHERE ")
            Sql.Append(" DATA_NO = " & PI_DataNo & " AND ")
            Sql.Append(" MEI_SEQ = " & PI_MeiSeq & " AND ")
            Sql.Append(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            ' Zero affected rows still counts as success here, unlike Update_D11_URI_HD. A missing
            ' detail row for the given DATA_NO, MEI_SEQ and company is not reported.
            Select Case m_Com01.RunSql(Sql.ToString, reccnt)
                Case Com01Err.Ok
                    '処理なし
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Exit Function
            End Select

            ' Reached for an Ok result regardless of reccnt.
            Update_D12_URI_BD = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

    ''' ==================================================================================================================
    ''' <summary>
    ''' 仕入データヘッダ(D31_SIR_HD)の追加 
    ''' </summary>
    ''' <param name="PI_HdStruct">(INP)ヘッダ情報</param>
    ''' <param name="PI_MntYmd">(INP)登録日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Public Function Insert_D31_SIR_HD(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String,
                                         ByRef PO_ErrMsg As String) As Integer

        ' PI_HdStruct is only read in this method. The header row is built from its fields, and
        ' its body rows in Bd supply the derived total and line count.
        Insert_D31_SIR_HD = -255

        Dim intRtn As Com01Err

        ' 4096 is only the starting capacity; the StringBuilder grows if the statement is longer.
        Dim Sql As New StringBuilder(4096)

        Try
            PO_ErrMsg = ""

            '===== フィールド設定 =====
            Sql.Length = 0
            ' The column list and the VALUES list below are matched by position only. A new column
            ' must be added at the same place in both lists, or values land in the wrong columns
            ' or the counts differ.
            Sql.AppendLine("INSERT INTO D31_SIR_HD (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" DATA_NO, ")
            Sql.AppendLine(" SETL_YMD, ")
            Sql.AppendLine(" MON_SIMYMD, ")
            Sql.AppendLine(" DEN_YMD, ")
            Sql.AppendLine(" HAIT_YMD, ")
            Sql.AppendLine(" TIKU_CD, ")
            Sql.AppendLine(" DEN_NO, ")
            Sql.AppendLine(" SIHSK_CD, ")
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" SIRSK_NM1, ")
            Sql.AppendLine(" SIRSK_NM2, ")
            Sql.AppendLine(" GOTANTOU, ")
            Sql.AppendLine(" GENKAKE_FL, ")
            Sql.AppendLine(" KAKOU_FL, ")
            Sql.AppendLine(" TAX_PROC_FL, ")
            Sql.AppendLine(" JDATA_NO, ")
            Sql.AppendLine(" JYU_NO, ")
            Sql.AppendLine(" HDATA_NO, ")
            Sql.AppendLine(" HTU_NO, ")
            Sql.AppendLine(" UDATA_NO, ")
            Sql.AppendLine(" TAN_CD, ")
            Sql.AppendLine(" BUKA_CD, ")
            Sql.AppendLine(" JIGYOU_CD, ")
            Sql.AppendLine(" PROJ_CD, ")
            Sql.AppendLine(" KENMEI, ")
            Sql.AppendLine(" CHOKUSO_CD, ")
            Sql.AppendLine(" CHOKUSO_NM1, ")
            Sql.AppendLine(" CHOKUSO_NM2, ")
            Sql.AppendLine(" POST_NO, ")
            Sql.AppendLine(" ADR1, ")
            Sql.AppendLine(" ADR2, ")
            Sql.AppendLine(" TELNO, ")
            Sql.AppendLine(" SIME_YMD, ")
            Sql.AppendLine(" KEIJO_FL, ")
            Sql.AppendLine(" TEKI_CD, ")
            Sql.AppendLine(" TEKI_NM1, ")
            Sql.AppendLine(" TEKI_NM2, ")
            Sql.AppendLine(" MEMO, ")
            Sql.AppendLine(" FILE_PATH, ")
            Sql.AppendLine(" CHECK_FL, ")
            Sql.AppendLine(" DEN_FL, ")
            Sql.AppendLine(" TENSO_FL, ")
            Sql.AppendLine(" SIH_FL, ")
            Sql.AppendLine(" IMPORT_FL, ")
            Sql.AppendLine(" TOTAL_KIN, ")
            Sql.AppendLine(" LINE_CNT, ")
            Sql.AppendLine(" MNT_PG_ID, ")
            Sql.AppendLine(" MNT_PC_NM, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" CHG_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") VALUES (")
            ' Each value below corresponds, in order, to the column listed above it. Codes and
            ' dates go in plain quotes, while flags, numbers and data numbers are written
            ' unquoted.
            Sql.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            Sql.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
            Sql.AppendLine(" '" & PI_HdStruct.SETL_YMD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.MON_SIMYMD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.DEN_YMD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.HAIT_YMD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.TIKU_CD & "', ")
            Sql.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
            Sql.AppendLine(" '" & PI_HdStruct.SIHSK_CD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.SIRSK_CD & "', ")
            ' Free-text fields (supplier names, contact, subject, delivery name, postal code,
            ' address, phone, memo, file path) pass through Com06.Com06_ForSql and are written as
            ' N'...' Unicode literals.
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.SIRSK_NM1, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.SIRSK_NM2, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            Sql.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.KAKOU_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            ' JYU_NO and HTU_NO are trimmed and right-aligned to nine characters, so " 123 "
            ' becomes six spaces followed by "123". A value of nine or more characters is kept as
            ' is, and a Nothing value throws, which the Catch turns into -255.
            Sql.AppendLine(" '" & PI_HdStruct.JYU_NO.Trim().PadLeft(9) & "', ")
            Sql.AppendLine(" " & PI_HdStruct.HDATA_NO & ", ")
            Sql.AppendLine(" '" & PI_HdStruct.HTU_NO.Trim().PadLeft(9) & "', ")
            Sql.AppendLine(" " & PI_HdStruct.UDATA_NO & ", ")
            Sql.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.PROJ_CD & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.CHOKUSO_CD & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.CHOKUSO_NM1, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.CHOKUSO_NM2, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.SIME_YMD & "', ")
            Sql.AppendLine(" " & PI_HdStruct.KEIJO_FL & ", ")
            Sql.AppendLine(" '" & PI_HdStruct.TEKI_CD & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            Sql.AppendLine(" N'" & Com06.Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            Sql.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.DEN_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.TENSO_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.SIH_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")
            ' TOTAL_KIN and LINE_CNT are not read from the header fields. They are computed here
            ' from the body rows in PI_HdStruct.Bd, so they match the rows passed in this call.
            Dim intLineCnt As Integer = 0
            Dim decTotalKin As Decimal = 0
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' A body row adds nothing when its KousinSiji is enmKouSiji.Del or its DelChk is
                ' True. Only the remaining rows feed the total and the line count.
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    '▼117 項目見直し、課税取引金額を無くす
                    If PI_HdStruct.Bd(i).DelChk = False Then
                        ' Each kept row contributes ZEIOFF plus IKKATUZEI. This includes a row
                        ' whose LINE_NO is gunyTAX_LAST_LINE_NO, even though such a row may not be
                        ' counted as a line below.
                        decTotalKin += (PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI)
                    End If

                    If PI_HdStruct.Bd(i).DelChk = False Then
                        ' Rows with DENKU_CD "995", "996" or "997" are counted whatever their
                        ' LINE_NO. Any other row is counted unless its LINE_NO equals
                        ' gunyTAX_LAST_LINE_NO. Example: a normal row (ZEIOFF 1000, IKKATUZEI
                        ' 100), a row with another code at gunyTAX_LAST_LINE_NO (ZEIOFF 0,
                        ' IKKATUZEI 80) and a row marked Del give TOTAL_KIN 1180 and LINE_CNT 1.
                        If (PI_HdStruct.Bd(i).DENKU_CD) = "995" Or
                           (PI_HdStruct.Bd(i).DENKU_CD) = "997" Or
                           (PI_HdStruct.Bd(i).DENKU_CD) = "996" Then
                            intLineCnt = intLineCnt + 1
                        Else
                            If PI_HdStruct.Bd(i).LINE_NO <> gunyTAX_LAST_LINE_NO Then
                                '消費税以外
                                intLineCnt = intLineCnt + 1
                            End If
                        End If
                    End If
                    '▲117 項目見直し、課税取引金額を無くす
                End If
            Next
            ' The computed sum and count fill the TOTAL_KIN and LINE_CNT positions of the VALUES
            ' list.
            Sql.AppendLine(" " & decTotalKin & ", ")
            Sql.AppendLine(" " & intLineCnt & ", ")
            ' MNT_PG_ID is the fixed literal 'C22' here and in Update_D31_SIR_HD. MNT_PC_NM comes
            ' from the shared gstrTanmatuName as a Unicode literal.
            Sql.AppendLine(" 'C22', ")
            Sql.AppendLine(" N'" & gstrTanmatuName & "', ")
            ' PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a newly inserted header has all
            ' three dates equal. Update_D31_SIR_HD later rewrites only MNT_YMD and CHG_YMD.
            Sql.AppendLine(" '" & PI_MntYmd & "', ")
            Sql.AppendLine(" '" & PI_MntYmd & "', ")
            Sql.AppendLine(" '" & PI_MntYmd & "', ")
            Sql.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")
            ' CNTER starts at 0 on insert, and each successful Update_D31_SIR_HD adds one to it.
            Sql.AppendLine(" " & 0 & " ")
            Sql.AppendLine(") ")

            '===== SQL実行 =====
            Dim intCnt As Integer = 0

            Select Case (m_Com01.RunSql(Sql.ToString, intCnt))
                ' Only the insert distinguishes PrKeyErr: a row with the same primary key already
                ' exists, such as one saved meanwhile from another terminal. The insert is
                ' abandoned with -255 and the data number in the message.
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Err.Ok
                    ' Exit Select leaves only the Select block, so control continues to the
                    ' success assignment below.
                    Exit Select
                Case Else
                    PO_ErrMsg = "仕入データヘッダの追加に失敗しました。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
            End Select

            ' Reached only for an Ok result from RunSql.
            Insert_D31_SIR_HD = 0

        Catch ex As Exception

            ' Frame 0 names Insert_D31_SIR_HD, so the message identifies this method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

    ''' ==================================================================================================================
    ''' <summary>
    ''' 仕入データヘッダ(D31_SIR_HD)の更新 
    ''' </summary>
    ''' <param name="PI_HdStruct">(INP)ヘッダ情報</param>
    ''' <param name="PI_MntYmd">(INP)登録日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Public Function Update_D31_SIR_HD(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' The result is -255 until the final assignment, which runs only after an Ok result that
        ' changed at least one row.
        Update_D31_SIR_HD = -255

        Dim intRtn As Com01Err
        Dim intCnt As Integer

        Dim Sql As New StringBuilder(3072)

        Try
            PO_ErrMsg = ""

            '===== フィールド設定 =====
            Sql.Length = 0
            ' The SET list follows the insert's columns but leaves out KAISYA_CD, DATA_NO, TRK_YMD
            ' and IMPORT_FL. Those keep the values written at insert time, and KAISYA_CD and
            ' DATA_NO serve only to pick the row.
            Sql.AppendLine("UPDATE D31_SIR_HD SET ")
            Sql.AppendLine(" SETL_YMD = '" & PI_HdStruct.SETL_YMD & "', ")
            Sql.AppendLine(" MON_SIMYMD = '" & PI_HdStruct.MON_SIMYMD & "', ")
            Sql.AppendLine(" DEN_YMD = '" & PI_HdStruct.DEN_YMD & "', ")
            Sql.AppendLine(" HAIT_YMD = '" & PI_HdStruct.HAIT_YMD & "', ")
            Sql.AppendLine(" TIKU_CD = '" & PI_HdStruct.TIKU_CD & "', ")
            Sql.AppendLine(" DEN_NO = " & PI_HdStruct.DEN_NO & ", ")
            Sql.AppendLine(" SIHSK_CD = '" & PI_HdStruct.SIHSK_CD & "', ")
            Sql.AppendLine(" SIRSK_CD = '" & PI_HdStruct.SIRSK_CD & "', ")
            Sql.AppendLine(" SIRSK_NM1 = N'" & Com06.Com06_ForSql(PI_HdStruct.SIRSK_NM1, False) & "', ")
            Sql.AppendLine(" SIRSK_NM2 = N'" & Com06.Com06_ForSql(PI_HdStruct.SIRSK_NM2, False) & "', ")
            Sql.AppendLine(" GOTANTOU = N'" & Com06.Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            Sql.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            Sql.AppendLine(" KAKOU_FL = " & PI_HdStruct.KAKOU_FL & ", ")
            Sql.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            Sql.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            ' The same nine-character right alignment as in the insert keeps JYU_NO and HTU_NO in
            ' one format whichever method last wrote them.
            Sql.AppendLine(" JYU_NO = '" & PI_HdStruct.JYU_NO.Trim().PadLeft(9) & "', ")
            Sql.AppendLine(" HDATA_NO = " & PI_HdStruct.HDATA_NO & ", ")
            Sql.AppendLine(" HTU_NO = '" & PI_HdStruct.HTU_NO.Trim().PadLeft(9) & "', ")
            Sql.AppendLine(" TAN_CD = '" & PI_HdStruct.TAN_CD & "', ")
            Sql.AppendLine(" BUKA_CD = '" & PI_HdStruct.BUKA_CD & "', ")
            Sql.AppendLine(" JIGYOU_CD = '" & PI_HdStruct.JIGYOU_CD & "', ")
            Sql.AppendLine(" PROJ_CD = '" & PI_HdStruct.PROJ_CD & "', ")
            Sql.AppendLine(" KENMEI = N'" & Com06.Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            Sql.AppendLine(" CHOKUSO_CD = '" & PI_HdStruct.CHOKUSO_CD & "', ")
            Sql.AppendLine(" CHOKUSO_NM1 = N'" & Com06.Com06_ForSql(PI_HdStruct.CHOKUSO_NM1, False) & "', ")
            Sql.AppendLine(" CHOKUSO_NM2 = N'" & Com06.Com06_ForSql(PI_HdStruct.CHOKUSO_NM2, False) & "', ")
            Sql.AppendLine(" POST_NO = N'" & Com06.Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            Sql.AppendLine(" ADR1 = N'" & Com06.Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            Sql.AppendLine(" ADR2 = N'" & Com06.Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            Sql.AppendLine(" TELNO = N'" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            Sql.AppendLine(" SIME_YMD = '" & PI_HdStruct.SIME_YMD & "', ")
            Sql.AppendLine(" KEIJO_FL = " & PI_HdStruct.KEIJO_FL & ", ")
            Sql.AppendLine(" TEKI_CD = '" & PI_HdStruct.TEKI_CD & "', ")
            Sql.AppendLine(" TEKI_NM1 = N'" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            Sql.AppendLine(" TEKI_NM2 = N'" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            Sql.AppendLine(" MEMO = N'" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            Sql.AppendLine(" FILE_PATH = N'" & Com06.Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            Sql.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            Sql.AppendLine(" DEN_FL = " & PI_HdStruct.DEN_FL & ", ")
            Sql.AppendLine(" TENSO_FL = " & PI_HdStruct.TENSO_FL & ", ")
            Sql.AppendLine(" SIH_FL = " & PI_HdStruct.SIH_FL & ", ")
            Dim intLineCnt As Integer = 0
            Dim decTotalKin As Decimal = 0
            ' The total and line-count rules are the same as in Insert_D31_SIR_HD. The two loops
            ' must be changed together, or the same body rows would give different header values
            ' on insert and on update.
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    '▼117 項目見直し、課税取引金額を無くす
                    If PI_HdStruct.Bd(i).DelChk = False Then
                        decTotalKin += (PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI)
                    End If

                    If PI_HdStruct.Bd(i).DelChk = False Then
                        If (PI_HdStruct.Bd(i).DENKU_CD) = "995" Or
                           (PI_HdStruct.Bd(i).DENKU_CD) = "997" Or
                           (PI_HdStruct.Bd(i).DENKU_CD) = "996" Then
                            intLineCnt = intLineCnt + 1
                        Else
                            If PI_HdStruct.Bd(i).LINE_NO <> gunyTAX_LAST_LINE_NO Then
                                '消費税以外
                                intLineCnt = intLineCnt + 1
                            End If
                        End If
                    End If
                    '▲117 項目見直し、課税取引金額を無くす
                End If
            Next
            ' For the example rows, this writes TOTAL_KIN = 1180 and LINE_CNT = 1.
            Sql.AppendLine(" TOTAL_KIN = " & decTotalKin & ", ")
            Sql.AppendLine(" LINE_CNT = " & intLineCnt & ", ")
            Sql.AppendLine(" MNT_PG_ID = 'C22', ")
            Sql.AppendLine(" MNT_PC_NM = N'" & gstrTanmatuName & "', ")
            Sql.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            Sql.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' INPMAN is taken from the header structure here, while Update_D12_URI_BD uses the
            ' shared gstrInpMan.
            Sql.AppendLine(" INPMAN = '" & PI_HdStruct.INPMAN & "', ")
            ' CNTER is incremented in the statement rather than taken from PI_HdStruct, so the
            ' stored value grows by one on each successful update.
            Sql.AppendLine(" CNTER = (CNTER + 1) ")
            Sql.AppendLine("WHERE ")
            ' The row is picked by DATA_NO and KAISYA_CD from the structure; no other condition
            ' narrows the update.
            Sql.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            Sql.AppendLine(" KAISYA_CD = '" & PI_HdStruct.KAISYA_CD & "' ")

            '===== SQL実行 =====

            intRtn = m_Com01.RunSql(Sql.ToString, intCnt)

            Select Case intRtn
                Case Com01Err.Ok
                    ' A matching header is required: zero affected rows returns -255 with the "no
                    ' data to update" message, as in Update_D11_URI_HD.
                    If intCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Exit Function
                    End If
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "仕入データヘッダの更新に失敗しました。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
            End Select

            '-------------------------------------------------------------------------------
            '   戻り値(正常)の設定
            '-------------------------------------------------------------------------------
            Update_D31_SIR_HD = 0

        Catch ex As Exception

            ' The type and method name of Update_D31_SIR_HD are appended to the exception message.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

    ''' ==================================================================================================================
    ''' <summary>
    ''' 仕入データヘッダ(D31_SIR_HD)の削除 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_DataNo">(INP)データNo</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' -----------------------------------------------------------------------------------------------------------------
    Public Function Delete_D31_SIR_HD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer,
                                         ByRef PO_ErrMsg As String) As Integer

        ' The result is -255 unless RunSql returns Ok.
        Delete_D31_SIR_HD = -255

        Try
            PO_ErrMsg = ""

            ' The statement is built by plain string concatenation from the data number and
            ' company code.
            Dim Sql As String = ""
            Dim reccnt As Integer

            '===== SQL文 =====
            Sql += "DELETE FROM D31_SIR_HD "
            Sql += "WHERE "
            Sql += " DATA_NO = " & PI_DataNo & " AND "
            Sql += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' Zero deleted rows still counts as success, so deleting a header that no longer
            ' exists returns 0. Only LockErr and other non-Ok results fail.
            Select Case m_Com01.RunSql(Sql, reccnt)
                Case Com01Err.Ok
                    '処理なし
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "仕入データヘッダの更新に失敗しました。" & vbCrLf &
                                "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            ' Reached for any Ok result, whether or not a row was removed.
            Delete_D31_SIR_HD = 0

        Catch ex As Exception

            ' As in the other methods, the method name from frame 0 is added to the exception
            ' message, and -255 is returned.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        End Try

    End Function

End Class
