' Reads, inserts, updates, deletes and bulk-copies rows of a print product-code table, working
' either on M09_TOKSK_HIN_INSATU or on M10_SIRSK_HIN_INSATU depending on the flag given to the
' constructor. Both read overloads build their SELECT through FncMakeSqlRead, which joins M52_HIN
' to the chosen table, and the list overload maps each row with SetToStruct. Update and delete
' first take an UPDLOCK on the target row through FncLockMyRec, and update also checks the CNTER
' counter there. All methods return 0 on success and a non-zero code otherwise, with the reason in
' PO_ErrMsg.
Option Strict On
Option Explicit On

Public Class CLS_M09_HinInsatu

    Private Const C_CLASS_NAME As String = "CLS_M09_001"

    ''' <summary>
    ''' All SQL and all transaction calls go through this one object, so a caller that shares it can
    ''' start its own transaction and pass PI_CanCommit False to run several calls inside it.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Set only in the constructor, so one instance always works on the same table. When it is
    ''' False, the M10 code column is still read into and written from the TOKSK_CD field of the
    ''' structure.
    ''' </summary>
    Private m_IsToksk As Boolean

    Public ReadOnly Property orgIsToksk As Boolean
        Get
            Return m_IsToksk
        End Get
    End Property

    ''' <summary>
    ''' Fails fast on a missing Com01 because every method below dereferences m_Com01 without
    ''' checking it.
    ''' </summary>
    Sub New(ByRef PI_Com01 As Com01, ByVal PI_TaisyoIsToksk As Boolean)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M09_001初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_IsToksk = PI_TaisyoIsToksk
    End Sub

#Region "読込"
    ''' <summary>
    ''' Fills the caller's DataSet with the rows from FncMakeSqlRead. It returns 0 on success, 15
    ''' when the adapter reports Inv, and -255 on any failure, with the reason in PO_ErrMsg.
    ''' </summary>
    Public Function GetHinInsatu( _
                        ByVal PI_NeedAllHin As Boolean, _
                        ByVal PI_TokskCd As String, _
                        ByVal PI_HinCdFr As String, _
                        ByVal PI_HinCdTo As String, _
                        ByRef PO_Ds As DataSet, _
                        ByRef PO_ErrMsg As String, Optional ByVal PI_Sort As enmSort = enmSort.HinCd) As Integer

        Dim RtnCode As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim SqlStr As String

        Try
            PO_ErrMsg = ""
            ' The DataSet must be created by the caller; this overload only fills it and never
            ' disposes it.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "データを設定するDataSetがNothingです"
                Exit Try
            End If

            SqlStr = ""
            SqlStr = FncMakeSqlRead(PI_NeedAllHin, PI_TokskCd, PI_HinCdFr, PI_HinCdTo, PI_Sort)

            ComErr = m_Com01.ExecuteAdapter(SqlStr, PO_Ds, "")
            ' Any result ordered below Ok counts as a read failure and leaves RtnCode at -255.
            If ComErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "印刷用商品コードマスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' An Inv result that gets past the test above is reported as 15, not as an error, and
            ' PO_ErrMsg stays empty.
            If ComErr = Com01Def.Com01Err.Inv Then
                RtnCode = 15
                Exit Try
            End If

            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class and
            ' method names after the exception text.
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Same query as the DataSet overload, but it copies each row into a gtypHinInsatu and appends
    ''' it to the caller's list. The return codes are the same: 0, 15 for Inv, and -255.
    ''' </summary>
    Public Function GetHinInsatu( _
                       ByVal PI_NeedAllHin As Boolean, _
                        ByVal PI_TokskCd As String, _
                       ByVal PI_HinCdFr As String, _
                       ByVal PI_HinCdTo As String, _
                       ByRef PO_DataList As List(Of gtypHinInsatu), _
                       ByRef PO_ErrMsg As String, Optional ByVal PI_Sort As enmSort = enmSort.HinCd) As Integer

        Dim RtnCode As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim SqlStr As String
        Dim MyDs As DataSet = Nothing
        Dim MyStruct As New gtypHinInsatu

        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is emptied first, so on any later failure the caller gets an empty or
            ' partly filled list rather than old data.
            PO_DataList.Clear()

            SqlStr = ""
            SqlStr = FncMakeSqlRead(PI_NeedAllHin, PI_TokskCd, PI_HinCdFr, PI_HinCdTo, PI_Sort)

            MyDs = New DataSet
            ComErr = m_Com01.ExecuteAdapter(SqlStr, MyDs, "")
            If ComErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "印刷用商品コードマスタの読み込みに失敗しました。"
                Exit Try
            End If

            If ComErr = Com01Def.Com01Err.Inv Then
                RtnCode = 15
                MyDs.Dispose()
                MyDs = Nothing
                Exit Try
            End If

            For ix As Integer = 0 To MyDs.Tables.Item(0).Rows.Count - 1
                ' MyStruct is a value type, so Add stores a copy. Reusing the one variable is fine
                ' because SetToStruct calls Initialize before filling it again.
                SetToStruct(MyDs.Tables.Item(0).Rows(ix), MyStruct)
                PO_DataList.Add(MyStruct)
            Next ix

            MyDs.Dispose()
            MyDs = Nothing

            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            ' Covers the exception path. The normal paths have already disposed the DataSet and
            ' set it to Nothing, so it is not disposed twice.
            Try
                If MyDs Is Nothing = False Then
                    MyDs.Dispose()
                End If
            Catch ex As Exception
                'NOP
            End Try
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Maps one row to the structure by column alias. It relies on the IsNull defaults in
    ''' FncMakeSqlRead, so the CStr and CInt calls never see DBNull for the columns the query wraps
    ''' in IsNull.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypHinInsatu)

        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.TOKSK_CD = CStr(.Item("TOKSK_CD"))
            PO_Struct.HIN_CD = CStr(.Item("HIN_CD"))
            PO_Struct.OUTHIN_CD = CStr(.Item("OUTHIN_CD"))
            PO_Struct.HIN_NM = CStr(.Item("HIN_NM"))
            PO_Struct.HIN_NM2 = CStr(.Item("HIN_NM2"))
            PO_Struct.TOKSK_RM = CStr(.Item("TOKSK_RM"))
            PO_Struct.M52_HIN_NM = CStr(.Item("M52_HIN_NM"))
            PO_Struct.M52_HIN_NM2 = CStr(.Item("M52_HIN_NM2"))
            ' The invariant culture keeps "/" and ":" as written, whatever the machine's regional
            ' settings are.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With

    End Sub

    ''' <summary>
    ''' Builds the read SQL text. PI_NeedAllHin picks an INNER join, which returns only products
    ''' that have a row in the table, or a LEFT join, which returns every M52_HIN product in range.
    ''' PI_TokskCd must not be Nothing, because Trim is called on it.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_NeedAllHin As Boolean, _
                        ByVal PI_TokskCd As String, _
                                ByVal PI_HinCdFr As String, _
                                ByVal PI_HinCdTo As String, _
                                ByVal PI_Sort As enmSort) As String

        Dim SqlStr As String

        SqlStr = ""

        SqlStr = "SELECT "
        SqlStr += " HN.HIN_CD, IsNull(HN.HIN_NM, '') AS M52_HIN_NM, IsNull(HN.HIN_NM2, '') AS M52_HIN_NM2, "

        ' The M10 code and name columns are aliased to TOKSK_CD and TOKSK_RM, so SetToStruct reads
        ' both tables with the same column names.
        If m_IsToksk Then
            SqlStr += " IsNull(M.TOKSK_CD, '') AS TOKSK_CD,  "
            SqlStr += " IsNull(TK.TOKSK_RM, '') AS TOKSK_RM, "
        Else
            SqlStr += " IsNull(M.SIRSK_CD, '') AS TOKSK_CD,  "
            SqlStr += " IsNull(SK.SIRSK_RM, '') AS TOKSK_RM, "
        End If
        SqlStr += " IsNull(M.OUTHIN_CD, '') AS OUTHIN_CD,  "
        SqlStr += " IsNull(M.HIN_NM, '') AS HIN_NM,  "
        SqlStr += " IsNull(M.HIN_NM2, '') AS HIN_NM2,  "
        SqlStr += " IsNull(M.TRK_YMD, '') AS TRK_YMD, "
        SqlStr += " IsNull(M.MNT_YMD, '') AS MNT_YMD, "
        SqlStr += " IsNull(M.INPMAN, '') AS INPMAN, "
        ' -1 is the same value Initialize uses. When a LEFT join row has no table row, its CNTER
        ' reads as -1, and FncLockMyRec treats -1 as "skip the counter check".
        SqlStr += " IsNull(M.CNTER, -1) AS CNTER "

        SqlStr += "FROM "
        SqlStr += " M52_HIN AS HN "

        If m_IsToksk Then
            ' With NeedAllHin True, code "A01" and range "100" to "199", every M52_HIN product
            ' from 100 to 199 is returned. Products without an A01 row come back with empty
            ' strings and CNTER -1.
            If PI_NeedAllHin = False Then
                SqlStr += " INNER JOIN M09_TOKSK_HIN_INSATU AS M ON "
            Else
                SqlStr += " LEFT JOIN M09_TOKSK_HIN_INSATU AS M ON "
            End If
            ' The code filter sits in the ON clause and not in WHERE. In LEFT join mode this keeps
            ' the unmatched products instead of dropping them.
            If PI_TokskCd.Trim <> "" Then
                SqlStr += " M.TOKSK_CD = '" & FncEscSql(PI_TokskCd) & "' AND "
            End If
            SqlStr += " HN.HIN_CD = M.HIN_CD AND "
            ' The company code is matched inside the join as well, so rows of other companies
            ' never attach to a product.
            SqlStr += " M.KAISYA_CD  = '" & FK01.gstrKaiCd & "'"

            SqlStr += " LEFT JOIN M32_TOKSK AS TK ON "
            SqlStr += " TK.TOKSK_CD = M.TOKSK_CD AND TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
        Else
            If PI_NeedAllHin = False Then
                SqlStr += " INNER JOIN M10_SIRSK_HIN_INSATU AS M ON "
            Else
                SqlStr += " LEFT JOIN M10_SIRSK_HIN_INSATU AS M ON "
            End If

            If PI_TokskCd.Trim <> "" Then
                SqlStr += " M.SIRSK_CD = '" & FncEscSql(PI_TokskCd) & "' AND "
            End If
            SqlStr += " HN.HIN_CD = M.HIN_CD AND "
            SqlStr += " M.KAISYA_CD  = '" & FK01.gstrKaiCd & "'"

            SqlStr += " LEFT JOIN M42_SIRSK AS SK ON "
            SqlStr += " SK.SIRSK_CD = M.SIRSK_CD AND SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
        End If

        SqlStr += " WHERE "

        ' A Nothing bound is skipped too, because VB string comparison treats Nothing as equal to
        ' "".
        If PI_HinCdFr <> "" Then
            SqlStr += " HN.HIN_CD >= '" & FncEscSql(PI_HinCdFr) & "' AND "
        End If
        If PI_HinCdTo <> "" Then
            SqlStr += " HN.HIN_CD <= '" & FncEscSql(PI_HinCdTo) & "' AND "
        End If

        ' Each optional condition above ends with AND, and this fixed condition always closes the
        ' WHERE clause.
        SqlStr += " HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

        If PI_Sort = enmSort.HinCd Then
            SqlStr += "ORDER BY HN.HIN_CD ASC "
        Else
            SqlStr += "ORDER BY M.OUTHIN_CD ASC, HN.HIN_CD ASC "
        End If


        Return SqlStr

    End Function
#End Region

#Region "追加更新削除"

    ''' <summary>
    ''' Inserts one row built from the structure. If PI_CanCommit is True, it opens and commits its
    ''' own transaction; otherwise it runs inside whatever transaction the caller holds on m_Com01.
    ''' It returns 0 or -255.
    ''' </summary>
    Public Function FncInsert(ByRef PI_Struct As gtypHinInsatu, _
                               ByRef PI_CanCommit As Boolean, _
                               ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String
        Dim ComErr As Com01Def.Com01Err
        Dim BegunTrans As Boolean = False
        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit Then
                'トランザクションの開始
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                BegunTrans = True
            End If

            SqlStr = ""
            ' In this branch the value stored in SIRSK_CD comes from the TOKSK_CD field of the
            ' structure.
            If m_IsToksk Then
                SqlStr = "INSERT INTO M09_TOKSK_HIN_INSATU ("
                SqlStr += " KAISYA_CD, "
                SqlStr += " TOKSK_CD, "
                SqlStr += " HIN_CD, "
                SqlStr += " OUTHIN_CD, "
                SqlStr += " HIN_NM, "
                SqlStr += " HIN_NM2, "
                SqlStr += " TRK_YMD ,"
                SqlStr += " MNT_YMD ,"
                ' CNTER is not in the column list, so its stored value comes from the table
                ' definition, and the structure's CNTER is ignored.
                SqlStr += " INPMAN "
                SqlStr += ") VALUES ("
                SqlStr += "'" & FK01.gstrKaiCd & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.TOKSK_CD) & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.HIN_CD) & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.OUTHIN_CD) & "', "
                SqlStr += "N'" & FncEscSql(PI_Struct.HIN_NM) & "', "
                SqlStr += "N'" & FncEscSql(PI_Struct.HIN_NM2) & "', "
                SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += "'" & FncEscSql(PI_Struct.INPMAN) & "' "
                SqlStr += ") "
            Else
                SqlStr = "INSERT INTO M10_SIRSK_HIN_INSATU ("
                SqlStr += " KAISYA_CD, "
                SqlStr += " SIRSK_CD, "
                SqlStr += " HIN_CD, "
                SqlStr += " OUTHIN_CD, "
                SqlStr += " HIN_NM, "
                SqlStr += " HIN_NM2, "
                SqlStr += " TRK_YMD ,"
                SqlStr += " MNT_YMD ,"
                SqlStr += " INPMAN "
                SqlStr += ") VALUES ("
                SqlStr += "'" & FK01.gstrKaiCd & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.TOKSK_CD) & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.HIN_CD) & "', "
                SqlStr += "'" & FncEscSql(PI_Struct.OUTHIN_CD) & "', "
                SqlStr += "N'" & FncEscSql(PI_Struct.HIN_NM) & "', "
                SqlStr += "N'" & FncEscSql(PI_Struct.HIN_NM2) & "', "
                SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += "'" & FncEscSql(PI_Struct.INPMAN) & "' "
                SqlStr += ") "
            End If

            ComErr = m_Com01.RunSql(SqlStr, 0)
            ' A duplicate key, a lock conflict and other failures each get their own message, and
            ' all of them leave RtnCode at -255.
            Select Case ComErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'NOP
                Case Else
                    PO_ErrMsg = "マスタの追加に失敗しました。"
                    Exit Try
            End Select

            If PI_CanCommit Then
                m_Com01.Commit()
                BegunTrans = False
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            ' Rolls back only a transaction this call started itself. When PI_CanCommit is False,
            ' the caller must roll back its own transaction.
            If (RtnCode <> 0) And PI_CanCommit And BegunTrans Then
                m_Com01.RollBack()
                BegunTrans = False
            End If

            ' The key is appended to any error, including exception text, so messages from batch
            ' calls show which row failed.
            If PO_ErrMsg <> "" Then
                If m_IsToksk Then
                    PO_ErrMsg &= "(得意先印刷用商品コードマスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                Else
                    PO_ErrMsg &= "(仕入先印刷用商品コードマスタ　仕入先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                End If
            End If
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Optimistic update. It locks the row and checks that CNTER still equals the value the caller
    ''' read, then writes the new values and adds 1 to CNTER. It returns 0, -100 if CNTER changed,
    ''' -150 if the row is gone, or -255.
    ''' </summary>
    Public Function FncUpdate(ByRef PI_Struct As gtypHinInsatu, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String
        Dim ComErr As Com01Def.Com01Err
        Dim BegunTrans As Boolean = False
        Dim RtnCode As Integer = -255
        Dim RecCount As Integer
        Dim LockCode As Integer

        Try
            PO_ErrMsg = ""

            If PI_CanCommit Then
                'トランザクションの開始
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                BegunTrans = True
            End If

            ' Passing the structure's CNTER turns on the concurrency check. A structure that still
            ' holds -1, such as one read from an unmatched LEFT join row, skips the check.
            LockCode = FncLockMyRec(PI_Struct.TOKSK_CD, PI_Struct.HIN_CD, PO_ErrMsg, _
                                     PI_Struct.CNTER)
            If LockCode <> 0 Then
                RtnCode = LockCode
                Exit Try
            End If

            SqlStr = ""
            If m_IsToksk Then
                SqlStr = "UPDATE M09_TOKSK_HIN_INSATU SET "
                SqlStr += " OUTHIN_CD = '" & FncEscSql(PI_Struct.OUTHIN_CD) & "', "
                SqlStr += " HIN_NM = N'" & FncEscSql(PI_Struct.HIN_NM) & "', "
                SqlStr += " HIN_NM2 = N'" & FncEscSql(PI_Struct.HIN_NM2) & "', "
                SqlStr += " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += " INPMAN = '" & FncEscSql(PI_Struct.INPMAN) & "', "
                ' Incrementing here is what lets the next reader of the old value fail with -100.
                ' For example, a screen that loaded CNTER 3 fails after another session has saved
                ' and made it 4.
                SqlStr += " CNTER = (CNTER + 1) "
                SqlStr += "WHERE "
                SqlStr += " TOKSK_CD = '" & FncEscSql(PI_Struct.TOKSK_CD) & "' AND "
                SqlStr += " HIN_CD = '" & FncEscSql(PI_Struct.HIN_CD) & "' AND "
                SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Else
                SqlStr = "UPDATE M10_SIRSK_HIN_INSATU SET "
                SqlStr += " OUTHIN_CD = '" & FncEscSql(PI_Struct.OUTHIN_CD) & "', "
                SqlStr += " HIN_NM = N'" & FncEscSql(PI_Struct.HIN_NM) & "', "
                SqlStr += " HIN_NM2 = N'" & FncEscSql(PI_Struct.HIN_NM2) & "', "
                SqlStr += " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
                SqlStr += " INPMAN = '" & FncEscSql(PI_Struct.INPMAN) & "', "
                SqlStr += " CNTER = (CNTER + 1) "
                SqlStr += "WHERE "
                SqlStr += " SIRSK_CD = '" & FncEscSql(PI_Struct.TOKSK_CD) & "' AND "
                SqlStr += " HIN_CD = '" & FncEscSql(PI_Struct.HIN_CD) & "' AND "
                SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            End If

            ComErr = m_Com01.RunSql(SqlStr, RecCount)
            Select Case ComErr
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' Exactly one row must change. Zero rows means the key no longer matches, even
                    ' though the lock step found it.
                    If RecCount <> 1 Then 'ロックされてたらここにこない
                        PO_ErrMsg = "更新データがありませんでした。"
                        Exit Try
                    End If
                Case Else
                    PO_ErrMsg = "マスタの更新に失敗しました。"
                    Exit Try
            End Select

            If PI_CanCommit Then
                m_Com01.Commit()
                BegunTrans = False
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            If (RtnCode <> 0) And PI_CanCommit And BegunTrans Then
                m_Com01.RollBack()
                BegunTrans = False
            End If

            If PO_ErrMsg <> "" Then
                If m_IsToksk Then
                    PO_ErrMsg &= "(得意先印刷用商品コードマスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                Else
                    PO_ErrMsg &= "(仕入先印刷用商品コードマスタ　仕入先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                End If
            End If
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Deletes one row after locking it. There is no counter check, so a row changed by another
    ''' session since it was read is still deleted. Transaction handling and return codes follow
    ''' FncInsert, plus -150 from the lock.
    ''' </summary>
    Public Function FncDelete(ByRef PI_Struct As gtypHinInsatu, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String
        Dim ComErr As Com01Def.Com01Err
        Dim BegunTrans As Boolean = False
        Dim LockCode As Integer
        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit Then
                'トランザクションの開始
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                BegunTrans = True
            End If

            ' -1 skips the CNTER comparison. The lock is used only to confirm the row still exists
            ' and to block concurrent writers.
            LockCode = FncLockMyRec(PI_Struct.TOKSK_CD, PI_Struct.HIN_CD, PO_ErrMsg, -1)
            If LockCode <> 0 Then
                RtnCode = LockCode
                Exit Try
            End If

            SqlStr = ""
            If m_IsToksk Then
                SqlStr = "DELETE FROM M09_TOKSK_HIN_INSATU "
                SqlStr += "WHERE "
                SqlStr += " TOKSK_CD = '" & FncEscSql(PI_Struct.TOKSK_CD) & "' AND "
            Else
                SqlStr = "DELETE FROM M10_SIRSK_HIN_INSATU "
                SqlStr += "WHERE "
                SqlStr += " SIRSK_CD = '" & FncEscSql(PI_Struct.TOKSK_CD) & "' AND "
            End If
            SqlStr += " HIN_CD = '" & FncEscSql(PI_Struct.HIN_CD) & "' AND "
            SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' The affected row count is not checked, because the lock step has already returned
            ' -150 if no row matched.
            ComErr = m_Com01.RunSql(SqlStr, 0)
            Select Case ComErr
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'NOP
                Case Else
                    PO_ErrMsg = "マスタの更新に失敗しました。"
                    Exit Try
            End Select

            If PI_CanCommit Then
                m_Com01.Commit()
                BegunTrans = False
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            If (RtnCode <> 0) And PI_CanCommit And BegunTrans Then
                m_Com01.RollBack()
                BegunTrans = False
            End If

            If PO_ErrMsg <> "" Then
                If m_IsToksk Then
                    PO_ErrMsg &= "(得意先印刷用商品コードマスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                Else
                    PO_ErrMsg &= "(仕入先印刷用商品コードマスタ　仕入先コード[" & PI_Struct.TOKSK_CD & "]、商品コード[" & PI_Struct.HIN_CD & "])"
                End If
            End If
        End Try
        Return RtnCode

    End Function

#End Region

#Region "他"
    ''' <summary>
    ''' Selects CNTER WITH (UPDLOCK) for one row, or for every row of the code when PI_HinCd is
    ''' empty. It returns 0 when locked, -100 when the stored CNTER differs from PI_OldCnter, -150
    ''' on Inv, and -255 on a lock conflict or any other failure.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_TokskCd As String, _
                                 ByVal PI_HinCd As String, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1 _
                                 ) As Integer

        Dim ComErr As Com01Def.Com01Err
        Dim SqlStr As String
        Dim RdDs As DataSet = Nothing
        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            If m_IsToksk Then
                ' SQL Server holds an UPDLOCK until the surrounding transaction ends, so callers
                ' start their transaction before calling this method.
                SqlStr = "SELECT CNTER FROM M09_TOKSK_HIN_INSATU WITH (UPDLOCK) "
                SqlStr += "WHERE "
                SqlStr += " TOKSK_CD = '" & FncEscSql(PI_TokskCd) & "' AND "
            Else
                SqlStr = "SELECT CNTER FROM M10_SIRSK_HIN_INSATU WITH (UPDLOCK) "
                SqlStr += "WHERE "
                SqlStr += " SIRSK_CD = '" & FncEscSql(PI_TokskCd) & "' AND "
            End If
            ' An empty PI_HinCd locks every row of the code, which is how FncAllCopy locks a whole
            ' code.
            If PI_HinCd <> "" Then
                SqlStr += " HIN_CD = '" & FncEscSql(PI_HinCd) & "' AND "
            End If
            SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            RdDs = New DataSet
            ComErr = m_Com01.ExecuteAdapter(SqlStr, RdDs, "")
            Select Case ComErr
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' Only the first returned row is compared, so a counter check is meaningful
                    ' only when PI_HinCd selects a single row.
                    If PI_OldCnter <> -1 Then
                        If CInt(RdDs.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            RtnCode = -100
                            Exit Try
                        End If
                    End If
                ' The code treats Inv as "no row found" and reports it as deleted by another
                ' process.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    RtnCode = -150
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    Exit Try
            End Select

            RdDs.Dispose()
            RdDs = Nothing
            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            Try
                If RdDs Is Nothing = False Then RdDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Replaces every row of code PI_CdSaki with copies of the rows of PI_CdMoto in one
    ''' transaction. The copies get the current server time and FK01.gstrInpMan. Source rows are
    ''' never changed, unless the two codes are the same: then the delete below empties the source
    ''' first, and the code ends up with no rows.
    ''' </summary>
    Public Function FncAllCopy(ByVal PI_CdMoto As String, ByRef PI_CdSaki As String, _
                               ByRef PO_ErrMsg As String) As Integer
        '    ***************************************************************
        '    機能      : コピー処理--指定コードの品目を全部削除・追加する
        '    ***************************************************************

        Dim BegunTrans As Boolean = False
        Dim LockCode As Integer
        Dim SqlStr As String
        Dim RtnCode As Integer = -255

        Try

            PO_ErrMsg = ""

            ' Unlike the single-row methods, this one always owns its transaction, so it must not
            ' be called while the caller holds one on m_Com01.
            If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            BegunTrans = True

            ' Locks all source rows so they cannot change between the delete and the copy. Any
            ' error other than -150 ends with that error message.
            LockCode = FncLockMyRec(PI_CdMoto, "", PO_ErrMsg, -1)
            If LockCode <> 0 Then
                If LockCode = -150 Then
                    'レコードがない場合も警告を出して続行／中止する
                    'そちらに任せる
                    PO_ErrMsg = ""
                    ' No is the default button. Choosing No returns -255 with an empty PO_ErrMsg,
                    ' and Finally rolls back. Choosing Yes goes on and leaves the target with no
                    ' rows.
                    If System.Windows.Forms.MessageBox.Show("複写元に登録データがありません。続行すると複写先のデータは０件になりますがよろしいですか？", "複写指定", _
                                       System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) _
                        <> System.Windows.Forms.DialogResult.Yes Then

                        Exit Try
                    End If
                Else
                    Exit Try
                End If
            End If

            ' An empty target is accepted (-150), since it simply has nothing to delete. The
            ' message is cleared for both accepted results.
            LockCode = FncLockMyRec(PI_CdSaki, "", PO_ErrMsg, -1)
            If LockCode = 0 Or LockCode = -150 Then
                'ロックは取れている　コピー元にデータがない場合は主キーは未登録の可能性が高い
                PO_ErrMsg = ""
            Else
                Exit Try
            End If


            'コピー元に対する変更（複製先を削除）はない
            '複製先に削除
            SqlStr = ""
            If m_IsToksk Then
                SqlStr = "DELETE FROM M09_TOKSK_HIN_INSATU WHERE "
                SqlStr += " TOKSK_CD = '" & FncEscSql(PI_CdSaki) & "' AND "
            Else
                SqlStr = "DELETE FROM M10_SIRSK_HIN_INSATU WHERE "
                SqlStr += " SIRSK_CD = '" & FncEscSql(PI_CdSaki) & "' AND "
            End If
            SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "'"

            If m_Com01.RunSql(SqlStr, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "複写先データの削除に失敗しました"
                Exit Try
            End If


            'INSERT　全部複写
            SqlStr = ""
            ' INSERT ... SELECT copies every source row in one statement. Only the company and
            ' code columns are replaced by literals; CNTER is left to the table definition, as in
            ' FncInsert.
            If m_IsToksk Then
                SqlStr = "INSERT INTO M09_TOKSK_HIN_INSATU ("
                SqlStr += " KAISYA_CD, "
                SqlStr += " TOKSK_CD, "
            Else
                SqlStr = "INSERT INTO M10_SIRSK_HIN_INSATU ("
                SqlStr += " KAISYA_CD, "
                SqlStr += " SIRSK_CD, "
            End If
            SqlStr += " HIN_CD, "
            SqlStr += " OUTHIN_CD, "
            SqlStr += " HIN_NM, "
            SqlStr += " HIN_NM2, "
            SqlStr += " TRK_YMD ,"
            SqlStr += " MNT_YMD ,"
            SqlStr += " INPMAN "
            SqlStr += ") "
            SqlStr += " SELECT "
            SqlStr += "'" & FK01.gstrKaiCd & "', "
            SqlStr += "'" & FncEscSql(PI_CdSaki) & "', "
            SqlStr += "  HIN_CD, "
            SqlStr += "  OUTHIN_CD, "
            SqlStr += "  HIN_NM, "
            SqlStr += "  HIN_NM2, "
            SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
            SqlStr += "'" & FK01.gcnnMain.GetSvrTime(False) & "',"
            SqlStr += "'" & FK01.gstrInpMan & "' "
            If m_IsToksk Then
                SqlStr += " FROM M09_TOKSK_HIN_INSATU WHERE "
                SqlStr += " TOKSK_CD = '" & FncEscSql(PI_CdMoto) & "' AND "
            Else
                SqlStr += " FROM M10_SIRSK_HIN_INSATU WHERE "
                SqlStr += " SIRSK_CD = '" & FncEscSql(PI_CdMoto) & "' AND "
            End If
            SqlStr += " KAISYA_CD = '" & FK01.gstrKaiCd & "'"


            If m_Com01.RunSql(SqlStr, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "複写先データの追加に失敗しました"
                Exit Try
            End If

            m_Com01.Commit()
            BegunTrans = False
            RtnCode = 0

        Catch ex As Exception
            Dim MyStackTrace As New System.Diagnostics.StackTrace
            Dim Fr As System.Diagnostics.StackFrame = MyStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                Fr.GetMethod.ReflectedType.ToString & ControlChars.CrLf & Fr.GetMethod.Name
        Finally
            ' Any exit before Commit rolls back, which releases the locks and undoes a delete
            ' whose insert failed.
            If (RtnCode <> 0) And BegunTrans Then
                m_Com01.RollBack()
                BegunTrans = False
            End If
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside a quoted SQL literal, so "AB'C" becomes "AB''C".
    ''' Nothing becomes "", so callers can pass unset structure fields.
    ''' </summary>
    Private Function FncEscSql(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function
#End Region

#Region "構造体"
    ''' <summary>
    ''' One row of the print table plus the M52_HIN names and the TOKSK_RM name column used for
    ''' display. In M10 mode, TOKSK_CD and TOKSK_RM hold the M10 code and name.
    ''' </summary>
    Public Structure gtypHinInsatu
        Public TOKSK_CD As String
        Public HIN_CD As String
        Public OUTHIN_CD As String
        Public HIN_NM As String
        Public HIN_NM2 As String
        Public TOKSK_RM As String
        Public M52_HIN_NM As String
        Public M52_HIN_NM2 As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' The concurrency counter read from the table. FncUpdate sends it back to FncLockMyRec for
        ''' comparison, and -1 disables that comparison.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' Called by SetToStruct before each row is filled, so no value carries over from the
        ''' previous row into the reused variable.
        ''' </summary>
        Public Sub Initialize()

            TOKSK_CD = ""
            HIN_CD = ""
            OUTHIN_CD = ""
            HIN_NM = ""
            HIN_NM2 = ""
            TOKSK_RM = ""
            M52_HIN_NM = ""
            M52_HIN_NM2 = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip

        End Sub
    End Structure
#End Region

#Region "enum"
    ''' <summary>
    ''' Selects the ORDER BY in FncMakeSqlRead. HinCd sorts by M52_HIN product code. Any other value
    ''' sorts by OUTHIN_CD and then by product code.
    ''' </summary>
    Public Enum enmSort
        HinCd
        OutHinCd
    End Enum
#End Region

End Class
