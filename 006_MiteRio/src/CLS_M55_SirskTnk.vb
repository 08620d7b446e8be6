' Reads and maintains rows of the M55_SIRSK_HIN_TNK table, joined with M52_HIN and M42_SIRSK for
' display names, through the Com01 object given to the constructor. For reads, callers fill
' m_Joken and call GetSirskTnk; FncMakeSqlRead turns those conditions into one of two SELECT
' shapes, and the rows are either mapped into gtypSirskTnk values by SetToStruct or left in a
' caller-owned DataSet. GetOneSirskTnk overwrites m_Joken to fetch one key through the same path.
' FncInsert, FncUpdate and FncDelete build statements from a gtypSirskTnk and, when PI_CanCommit
' is True, open, commit and roll back their own transaction. Update and delete first call
' FncLockMyRec to take an UPDLOCK on the row, and update also compares CNTER as an optimistic
' check. Public methods report through an integer code and PO_ErrMsg and catch their own
' exceptions; only the constructor throws.
Imports System.Text

Public Class CLS_M55_SirskTnk

    Private Const C_CLASS_NAME As String = "CLS_M55_001"

    ''' <summary>
    ''' Set only by the constructor; every query, statement and transaction call in this class goes
    ''' through it.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by FncMakeSqlRead; the caller must set them before calling
    ''' GetSirskTnk. GetOneSirskTnk overwrites them, so earlier conditions are lost after that call.
    ''' Uninitialized strings are Nothing, which VB compares equal to "", so they act as empty
    ''' conditions.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' An empty string means "no filter" in the normal query; HinCd1 and HinCd2 are inclusive lower
    ''' and upper bounds on HIN_CD, and either may be empty for an open-ended range.
    ''' </summary>
    Public Structure gtypSearch
        Dim SirskCd As String '仕入先コード
        Dim HinCd1 As String
        Dim HinCd2 As String
        Dim TankaKbn As String
        Dim AllHin As Boolean
        Dim HinSiyoKbn As MstDef.defFindSiyoKbn

        ''' <summary>
        ''' Resets to the normal (AllHin = False) query with no filters.
        ''' </summary>
        Public Sub Initialize()
            SirskCd = ""
            HinCd1 = ""
            HinCd2 = ""
            TankaKbn = ""
            AllHin = False
            HinSiyoKbn = MstDef.defFindSiyoKbn.All
        End Sub

    End Structure

    ''' <summary>
    ''' One price row plus display names from the joined product and supplier tables. SetToStruct
    ''' fills every field except KousinSiji, which keeps the value set by Initialize.
    ''' </summary>
    Public Structure gtypSirskTnk
        Dim SIRSK_CD As String      '仕入先コード（６桁）
        Dim HIN_CD As String        '商品コード（２０桁）
        Dim TANKA_KBN As String     '単価区分（５桁）
        Dim KAKE_RATE As Integer    '掛け率（３桁）
        Dim SIR_TNK_NUKI As Decimal '仕入れ単価(税抜）（９桁）
        Dim ENDS_DAY As String      '使用停止日（８桁）
        Dim SIRSK_RM As String      '表示用　仕入先略名（２０桁）
        Dim HIN_NM As String        '表示用　商品名１（２５桁）
        Dim HIN_NM2 As String       '表示用　商品名２（２５桁）
        Dim TRK_YMD As String       '登録日時（１１桁）
        Dim MNT_YMD As String       '最終変更日時（１１桁）
        Dim INPMAN As String        '入力者（５桁）
        Dim CNTER As Integer        'カウンタ（９桁）
        Dim KousinSiji As MstDef.defKousin   '更新識別

        Public Sub Initialize()
            SIRSK_CD = ""
            HIN_CD = ""
            TANKA_KBN = ""
            KAKE_RATE = 0
            SIR_TNK_NUKI = 0
            ENDS_DAY = ""
            SIRSK_RM = ""
            HIN_NM = ""
            HIN_NM2 = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 doubles as the marker FncLockMyRec reads as "skip the counter check", and it is
            ' also what the AllHin query returns for a product that has no price row.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub

    End Structure

    ''' <summary>
    ''' Fails fast so that later methods can use m_Com01 without checking it for Nothing.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)

        If PI_Com01 Is Nothing = True Then
            Throw New Exception("CLS_M55_001初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

    End Sub

    ''' <summary>SQL文字列リテラル用に単一引用符をエスケープする</summary>
    Private Function FncSqlStr(ByVal PI_Value As String) As String
        ' Doubles each quote so the value stays inside its SQL literal; for example, A'B becomes
        ' A''B.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>条件(m_Joken)に合う仕入先別商品単価マスタを読み込む</summary>
    ''' <param name="PO_DataList">仕入先別商品単価データが返るリスト</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>
    ''' <returns>0 :正常終了
    '''         15 :該当データなし
    '''         -255:その他エラー</returns>
    Public Function GetSirskTnk(ByRef PO_DataList As List(Of gtypSirskTnk), ByRef PO_ErrMsg As String) As Integer

        Dim SSQL As String
        Dim mobjErr As Com01Def.Com01Err
        Dim mDs As DataSet = Nothing
        Dim mRow As DataRow
        Dim mAdd As New gtypSirskTnk

        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""
            ' A Nothing list returns -255 before anything is queried or cleared.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入先別商品単価データを設定するリストがNothingです"
                Return RET
            End If


            ' The list is cleared first, so on "no data" or a query failure the caller gets an
            ' empty list; an exception during mapping leaves the rows added so far.
            PO_DataList.Clear()

            SSQL = ""
            SSQL = Me.FncMakeSqlRead()

            mDs = New DataSet
            mobjErr = m_Com01.ExecuteAdapter(SSQL, mDs, "")
            ' Failure codes below Ok are checked before Inv, which these methods treat as "no
            ' matching rows".
            If mobjErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf mobjErr = Com01Def.Com01Err.Inv Then
                RET = 15
                '該当するデータがありませんでした。
                mDs.Dispose()
                mDs = Nothing
                Exit Try
            End If

            '各データをリストに
            For intRow As Integer = 0 To mDs.Tables(0).Rows.Count - 1
                mRow = mDs.Tables(0).Rows(intRow)

                ' gtypSirskTnk is a Structure, so Add stores a copy; reusing mAdd for every row
                ' works because SetToStruct re-initializes it each time.
                SetToStruct(mRow, mAdd)

                PO_DataList.Add(mAdd)
            Next

            '終了処理
            mDs.Dispose()
            mDs = Nothing
            RET = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class name and the method name.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            ' Disposal here covers the exception path; normal paths have already set mDs to
            ' Nothing, so nothing is disposed twice.
            Try
                If mDs Is Nothing = False Then
                    mDs.Dispose()
                End If
            Catch ex As Exception
                'なにもしない
            End Try

        End Try

        Return RET

    End Function

    ''' <summary>
    ''' Requires all twelve named columns in the row; both SELECT shapes in FncMakeSqlRead return
    ''' them. A DBNull in a column that the query does not wrap in ISNULL makes the conversion
    ''' throw, and the calling method turns that into an error return.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSirskTnk)

        PO_Struct.Initialize()

        With PI_DataRow

            PO_Struct.SIRSK_CD = CStr(.Item("SIRSK_CD"))
            PO_Struct.TANKA_KBN = CStr(.Item("TANKA_KBN"))
            PO_Struct.KAKE_RATE = CInt(.Item("KAKE_RATE"))
            PO_Struct.HIN_CD = CStr(.Item("HIN_CD"))
            PO_Struct.SIR_TNK_NUKI = CDec(.Item("SIR_TNK_NUKI"))
            PO_Struct.SIRSK_RM = CStr(.Item("SIRSK_RM"))
            PO_Struct.HIN_NM = CStr(.Item("HIN_NM"))
            PO_Struct.HIN_NM2 = CStr(.Item("HIN_NM2"))
            ' The invariant culture keeps the "/" and ":" separators fixed regardless of the
            ' machine's regional settings. For AllHin rows without a price row, the value comes
            ' from the ISNULL default in the query, not from a stored timestamp.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))

        End With

    End Sub


    ''' <summary>条件(m_Joken)に合う仕入先別商品単価マスタをDataSetに読み込む</summary>
    ''' <param name="PO_Ds">仕入先別商品単価データが返るDataSet</param>
    ''' <param name="PI_TableNm">DataSetをセットするテーブルの名前</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>
    ''' <returns>0 :正常終了
    '''         15 :該当データなし
    '''         -255:その他エラー</returns>
    Public Function GetSirskTnk(ByRef PO_Ds As DataSet, _
                                ByRef PI_TableNm As String, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim SSQL As String
        Dim mobjErr As Com01Def.Com01Err

        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "仕入先別商品単価データを設定するDataSetがNothingです"
                Return RET
            End If

            SSQL = ""
            SSQL = Me.FncMakeSqlRead()

            ' Uses the same query as the list overload, so m_Joken must be set the same way before
            ' the call.
            mobjErr = m_Com01.ExecuteAdapter(SSQL, PO_Ds, PI_TableNm)
            If mobjErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf mobjErr = Com01Def.Com01Err.Inv Then
                RET = 15
                '該当するデータがありませんでした。
                Exit Try
            End If

            '終了処理
            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        End Try

        Return RET

    End Function

    Private Function FncMakeSqlRead() As String

        Dim SSQL As StringBuilder = New StringBuilder()

        SSQL.Length = 0

        If m_Joken.AllHin = True Then
            SSQL.AppendLine("SELECT  ")
            SSQL.AppendLine("M52.HIN_CD, ")
            SSQL.AppendLine("M52.HIN_NM, ")
            SSQL.AppendLine("M52.HIN_NM2, ")
            ' ISNULL defaults fill the M55 columns for products with no price row; for instance,
            ' CNTER becomes -1 and KAKE_RATE and SIR_TNK_NUKI become 0.
            SSQL.AppendLine("ISNULL(M55.TRK_YMD,'') AS TRK_YMD, ")
            SSQL.AppendLine("ISNULL(M55.MNT_YMD,'') AS MNT_YMD, ")
            SSQL.AppendLine("ISNULL(M55.INPMAN,'') AS INPMAN, ")
            SSQL.AppendLine("ISNULL(M55.CNTER,-1) AS CNTER, ")
            SSQL.AppendLine("ISNULL(M55.SIRSK_CD,'') AS SIRSK_CD, ")
            SSQL.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            SSQL.AppendLine("ISNULL(M55.TANKA_KBN,'') AS TANKA_KBN, ")
            SSQL.AppendLine("ISNULL(M55.KAKE_RATE,0) AS KAKE_RATE, ")
            SSQL.AppendLine("ISNULL(M55.SIR_TNK_NUKI,0) AS SIR_TNK_NUKI ")
            SSQL.AppendLine("FROM M52_HIN AS M52 ")
            SSQL.AppendLine("LEFT JOIN  ")
            SSQL.AppendLine("( ")
            SSQL.AppendLine("SELECT  ")
            SSQL.AppendLine("SIRSK_CD, ")
            SSQL.AppendLine("HIN_CD, ")
            SSQL.AppendLine("TANKA_KBN, ")
            SSQL.AppendLine("SIR_TNK_NUKI, ")
            SSQL.AppendLine("KAKE_RATE, ")
            SSQL.AppendLine("TRK_YMD, ")
            SSQL.AppendLine("MNT_YMD, ")
            SSQL.AppendLine("INPMAN, ")
            SSQL.AppendLine("CNTER ")
            SSQL.AppendLine("FROM M55_SIRSK_HIN_TNK ")
            SSQL.AppendLine("WHERE  ")
            ' In this branch SirskCd and TankaKbn are always applied, even when empty, so an empty
            ' value is compared literally rather than skipped.
            SSQL.AppendLine("SIRSK_CD='" & FncSqlStr(m_Joken.SirskCd) & "' AND ")
            SSQL.AppendLine("TANKA_KBN = '" & FncSqlStr(m_Joken.TankaKbn) & "' AND ")
            SSQL.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            SSQL.AppendLine(") AS M55 ON ")
            SSQL.AppendLine("M55.HIN_CD = M52.HIN_CD  ")
            ' Joined on the search supplier code rather than on an M55 column, so the supplier
            ' name appears on every row, including products with no price row.
            SSQL.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON ")
            SSQL.AppendLine("M42.KAISYA_CD='" & gstrKaiCd & "' AND  ")
            SSQL.AppendLine("M42.SIRSK_CD ='" & FncSqlStr(m_Joken.SirskCd) & "' ")
            SSQL.AppendLine("WHERE  ")
            If m_Joken.HinCd1 <> "" Then
                SSQL.AppendLine("M52.HIN_CD >= '" & FncSqlStr(m_Joken.HinCd1) & "' AND  ")
            End If
            If m_Joken.HinCd2 <> "" Then
                SSQL.AppendLine("M52.HIN_CD <= '" & FncSqlStr(m_Joken.HinCd2) & "' AND  ")
            End If
            SSQL.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SSQL.AppendLine("ORDER BY  ")
            SSQL.AppendLine("M52.HIN_CD ")
        Else
            SSQL.AppendLine("SELECT  ")
            SSQL.AppendLine("M55.KAISYA_CD, ")
            SSQL.AppendLine("M55.SIRSK_CD, ")
            SSQL.AppendLine("M55.HIN_CD, ")
            SSQL.AppendLine("M55.TANKA_KBN, ")
            SSQL.AppendLine("M55.KAKE_RATE, ")
            SSQL.AppendLine("M55.SIR_TNK_NUKI, ")
            SSQL.AppendLine("M55.TRK_YMD, ")
            SSQL.AppendLine("M55.MNT_YMD, ")
            SSQL.AppendLine("M55.INPMAN, ")
            SSQL.AppendLine("M55.CNTER, ")
            SSQL.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            SSQL.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            SSQL.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2 ")
            SSQL.AppendLine("FROM M55_SIRSK_HIN_TNK AS M55 ")
            SSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            SSQL.AppendLine("M52.HIN_CD = M55.HIN_CD AND ")
            SSQL.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            SSQL.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON ")
            SSQL.AppendLine("M42.SIRSK_CD = M55.SIRSK_CD AND  ")
            SSQL.AppendLine("M42.KAISYA_CD = '" & gstrKaiCd & "' ")
            SSQL.AppendLine("WHERE  ")
            ' Rows where both price and rate are zero are excluded. For example, rate 0 with price
            ' 0 is dropped, while rate 80 with price 0 is kept. Such a row still exists, so
            ' GetOneSirskTnk reports it as no data while FncInsert would hit its primary key.
            SSQL.AppendLine("(M55.SIR_TNK_NUKI <> 0 OR M55.KAKE_RATE <> 0) AND ")
            If m_Joken.SirskCd <> "" Then
                SSQL.AppendLine("M55.SIRSK_CD = '" & FncSqlStr(m_Joken.SirskCd) & "' AND ")
            End If
            If m_Joken.HinCd1 <> "" Then
                SSQL.AppendLine("M55.HIN_CD >= '" & FncSqlStr(m_Joken.HinCd1) & "' AND ")
            End If
            If m_Joken.HinCd2 <> "" Then
                SSQL.AppendLine("M55.HIN_CD <= '" & FncSqlStr(m_Joken.HinCd2) & "' AND ")
            End If
            If m_Joken.TankaKbn <> "" Then
                SSQL.AppendLine("M55.TANKA_KBN = '" & FncSqlStr(m_Joken.TankaKbn) & "' AND ")
            End If
            SSQL.AppendLine("M55.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SSQL.AppendLine("ORDER BY  ")
            ' Sorted by supplier, then price class, then product; GetOneSirskTnk takes the first
            ' row in this order.
            SSQL.AppendLine("SIRSK_CD,TANKA_KBN,HIN_CD ")
        End If

        Return SSQL.ToString()

    End Function

    ''' <summary>入力した情報をもとに商品単価マスタを１件読み込む</summary>
    ''' <param name="PI_SirskCd">仕入先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TnkKbn">単価区分</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>
    ''' <param name="PO_Data">仕入先別商品単価データが返る構造体</param>    
    ''' <returns>0 :正常終了
    '''         15 :該当データなし
    '''         -255:その他エラー</returns>
    Public Function GetOneSirskTnk(ByVal PI_SirskCd As String, _
                                ByVal PI_HinCd As String, _
                                ByVal PI_TnkKbn As String, _
                                ByRef PO_Data As CLS_M55_SirskTnk.gtypSirskTnk, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim SSQL As String
        Dim mobjErr As Com01Def.Com01Err
        Dim mDs As DataSet = Nothing
        Dim mRow As DataRow

        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Resets AllHin to False, so the single-row read always uses the normal query; the key
            ' values stay in m_Joken after return.
            m_Joken.Initialize()
            'メンバー変数に条件を設定
            m_Joken.SirskCd = PI_SirskCd
            m_Joken.HinCd1 = PI_HinCd
            ' Setting both bounds to the same code collapses the range to one product.
            m_Joken.HinCd2 = PI_HinCd
            ' An empty PI_TnkKbn or PI_SirskCd drops that filter, so several rows can match and
            ' only the first in the query's order is returned.
            m_Joken.TankaKbn = PI_TnkKbn

            ' Initialized before the query, so on 15 or a failure the caller gets default values,
            ' including CNTER -1.
            PO_Data.Initialize()


            SSQL = ""
            SSQL = Me.FncMakeSqlRead()

            mDs = New DataSet
            mobjErr = m_Com01.ExecuteAdapter(SSQL, mDs, "")
            If mobjErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf mobjErr = Com01Def.Com01Err.Inv Then
                RET = 15
                '該当するデータがありませんでした。
                mDs.Dispose()
                mDs = Nothing
                Exit Try
            End If

            ' Safe to index row 0 only because the Inv case, where there are no rows, has already
            ' exited.
            mRow = mDs.Tables(0).Rows(0)
            SetToStruct(mRow, PO_Data)

            '終了処理
            mDs.Dispose()
            mDs = Nothing
            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            Try
                If mDs Is Nothing = False Then
                    mDs.Dispose()
                End If
            Catch ex As Exception
                'なにもしない
            End Try

        End Try

        Return RET

    End Function


    ''' <summary>仕入先別商品単価マスタ追加(INSERT)</summary>
    ''' <param name="PI_AddStruct">追加するデータがセットされた構造体</param> 
    ''' <param name="PI_CanCommit">TrueならCommit/Rollbackする。Falseなら呼び出し側でTran制御</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>    
    ''' <returns>0 :正常終了
    '''         -255:その他エラー
    '''            -100：主キー不正のため更新できない
    '''             -115：ロックエラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypSirskTnk, _
                                ByRef PI_CanCommit As Boolean, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim mobjErr As Com01Def.Com01Err
        Dim mBlnTrans As Boolean = False
        Dim SSQL As String

        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""
            SSQL = ""

            ' The statement is built before any transaction is opened. CNTER is not supplied, so
            ' its starting value is left to the table.
            SSQL = "INSERT INTO M55_SIRSK_HIN_TNK ("
            SSQL = SSQL & " KAISYA_CD, "
            SSQL = SSQL & " SIRSK_CD, "
            SSQL = SSQL & " HIN_CD, "
            SSQL = SSQL & " TANKA_KBN, "
            SSQL = SSQL & " KAKE_RATE, "
            SSQL = SSQL & " SIR_TNK_NUKI, "
            SSQL = SSQL & " TRK_YMD, "
            SSQL = SSQL & " MNT_YMD, "
            SSQL = SSQL & " INPMAN "
            SSQL = SSQL & ") VALUES ("
            SSQL = SSQL & "'" & gstrKaiCd & "', "
            SSQL = SSQL & "'" & FncSqlStr(PI_AddStruct.SIRSK_CD) & "', "
            SSQL = SSQL & "'" & FncSqlStr(PI_AddStruct.HIN_CD) & "', "
            SSQL = SSQL & "'" & FncSqlStr(PI_AddStruct.TANKA_KBN) & "', "
            SSQL = SSQL & PI_AddStruct.KAKE_RATE & ", "
            SSQL = SSQL & PI_AddStruct.SIR_TNK_NUKI & ", "
            ' TRK_YMD and MNT_YMD both come from GetSvrTime, called once for each column.
            SSQL = SSQL & "'" & gcnnMain.GetSvrTime(False) & "', "
            SSQL = SSQL & "'" & gcnnMain.GetSvrTime(False) & "', "
            SSQL = SSQL & "'" & FncSqlStr(PI_AddStruct.INPMAN) & "' "
            SSQL = SSQL & ") "

            ' With PI_CanCommit False, the insert runs in whatever transaction the caller
            ' controls, and this method neither commits nor rolls back.
            If PI_CanCommit = True Then
                'トランザクションの開始
                mobjErr = m_Com01.BeginTrans()
                If mobjErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                mBlnTrans = True
            End If

            mobjErr = m_Com01.RunSql(SSQL, 0)
            ' A duplicate key returns -100, and the message names the three key values so the
            ' caller can show which row clashed.
            If mobjErr = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_AddStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "])"

                RET = -100
                Exit Try

            ElseIf mobjErr = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_AddStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "])"
                RET = -115
                Exit Try

            ElseIf mobjErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "仕入先商品単価マスタの追加に失敗しました。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_AddStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "])"
                Exit Try
            End If

            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                mBlnTrans = False
            End If

            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            ' Runs on every exit, including exceptions. mBlnTrans keeps it from rolling back a
            ' transaction that failed to begin or was already committed.
            If RET <> 0 And PI_CanCommit = True And mBlnTrans = True Then
                'ロールバック
                m_Com01.RollBack()
                mBlnTrans = False
            End If

        End Try

        Return RET

    End Function

    ''' <summary>仕入先別商品単価マスタ更新(UPDATE)</summary>
    ''' <param name="PI_UpdStruct">更新するデータがセットされた構造体</param> 
    ''' <param name="PI_CanCommit">TrueならCommit/Rollbackする。Falseなら呼び出し側でTran制御</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>    
    ''' <returns>0 :正常終了
    '''         -255:その他エラー
    ''' 　　　　　　-115:ロックエラー</returns>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypSirskTnk, _
                                ByRef PI_CanCommit As Boolean, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim mintRec As Integer
        Dim mobjErr As Com01Def.Com01Err
        Dim mBlnTrans As Boolean = False
        Dim SSQL As String
        Dim mintLock As Integer
        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The transaction is opened before FncLockMyRec, so the UPDLOCK it takes lasts until
            ' the commit or rollback below.
            If PI_CanCommit = True Then
                'トランザクションの開始
                mobjErr = m_Com01.BeginTrans()
                If mobjErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                mBlnTrans = True
            End If

            'カウンターのチェックと同時にロック
            mintLock = Me.FncLockMyRec(PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            If mintLock <> 0 Then
                RET = mintLock
                Exit Try
            End If

            SSQL = ""
            SSQL = "UPDATE M55_SIRSK_HIN_TNK SET "
            ' Only rate, price, maintenance time and INPMAN change; the three key fields and
            ' KAISYA_CD only identify the row.
            SSQL = SSQL & " KAKE_RATE = " & PI_UpdStruct.KAKE_RATE & ", "
            SSQL = SSQL & " SIR_TNK_NUKI = " & PI_UpdStruct.SIR_TNK_NUKI & ", "
            SSQL = SSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "
            SSQL = SSQL & " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "
            ' Incrementing in SQL makes any other copy holding the old CNTER fail its next check.
            ' PI_UpdStruct.CNTER is not updated, so the caller must read the row again before
            ' another update.
            SSQL = SSQL & " CNTER = (CNTER + 1) "
            SSQL = SSQL & "WHERE "
            SSQL = SSQL & " SIRSK_CD = '" & FncSqlStr(PI_UpdStruct.SIRSK_CD) & "' AND "
            SSQL = SSQL & " HIN_CD = '" & FncSqlStr(PI_UpdStruct.HIN_CD) & "' AND "
            SSQL = SSQL & " TANKA_KBN = '" & FncSqlStr(PI_UpdStruct.TANKA_KBN) & "' AND "
            SSQL = SSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' mintRec receives the affected-row count, which must be exactly 1 for success.
            mobjErr = m_Com01.RunSql(SSQL, mintRec)
            If mobjErr = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_UpdStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "])"
                RET = -115
                Exit Try

            ElseIf mobjErr <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "仕入先商品単価マスタの更新に失敗しました。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_UpdStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "])"
                Exit Try

            ElseIf mintRec <> 1 Then
                ' Reached when the statement succeeded but changed zero rows or more than one row;
                ' this returns -255 and rolls back.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_UpdStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "])"
                Exit Try
            End If

            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                mBlnTrans = False
            End If

            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            ' Rolls back only a transaction this method opened, so a caller-controlled transaction
            ' is left for the caller to handle.
            If RET <> 0 And PI_CanCommit = True And mBlnTrans = True Then
                'ロールバック
                m_Com01.RollBack()
                mBlnTrans = False
            End If

        End Try

        Return RET

    End Function


    ''' <summary>仕入先別商品単価マスタ削除(DELETE)</summary>
    ''' <param name="PI_DelStruct">削除するデータがセットされた構造体</param> 
    ''' <param name="PI_CanCommit">TrueならCommit/Rollbackする。Falseなら呼び出し側でTran制御</param>
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>    
    ''' <returns>0 :正常終了
    '''         -255:その他エラー
    ''' 　　　　　　-115:ロックエラー</returns>
    Public Function FncDelete(ByRef PI_DelStruct As gtypSirskTnk, _
                                ByRef PI_CanCommit As Boolean, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim mobjErr As Com01Def.Com01Err
        Dim mBlnTrans As Boolean = False
        Dim SSQL As String
        Dim mintLock As Integer
        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクションの開始
                mobjErr = m_Com01.BeginTrans()
                If mobjErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                mBlnTrans = True
            End If

            ' No counter is passed, so the default -1 skips the CNTER check; deletion only needs
            ' the row to exist and be lockable, and a missing row returns -150.
            mintLock = Me.FncLockMyRec(PI_DelStruct, PO_ErrMsg)
            If mintLock <> 0 Then
                RET = mintLock
                Exit Try
            End If

            SSQL = ""
            SSQL = "DELETE FROM M55_SIRSK_HIN_TNK "
            SSQL = SSQL & "WHERE "
            SSQL = SSQL & " SIRSK_CD = '" & FncSqlStr(PI_DelStruct.SIRSK_CD) & "' AND "
            SSQL = SSQL & " HIN_CD = '" & FncSqlStr(PI_DelStruct.HIN_CD) & "' AND "
            SSQL = SSQL & " TANKA_KBN = '" & FncSqlStr(PI_DelStruct.TANKA_KBN) & "' AND "
            SSQL = SSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' Unlike FncUpdate, the affected-row count is not checked here.
            mobjErr = m_Com01.RunSql(SSQL, 0)
            If mobjErr = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_DelStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_DelStruct.HIN_CD & "]、単価区分[" & PI_DelStruct.TANKA_KBN & "])"
                RET = -115
                Exit Try

            ElseIf mobjErr <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "仕入先商品単価マスタの更新に失敗しました。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_DelStruct.SIRSK_CD & "]、商品コード[" & _
                                    PI_DelStruct.HIN_CD & "]、単価区分[" & PI_DelStruct.TANKA_KBN & "])"
                Exit Try
            End If

            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                mBlnTrans = False
            End If

            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            ' Same rollback rule as FncInsert and FncUpdate.
            If RET <> 0 And PI_CanCommit = True And mBlnTrans = True Then
                'ロールバック
                m_Com01.RollBack()
                mBlnTrans = False
            End If

        End Try

        Return RET

    End Function

    ''' <summary>仕入先別商品単価マスタ更新または削除を行うレコードをロックする</summary>
    ''' <param name="PI_Tnk">更新又は削除する仕入先別商品単価データ</param> 
    ''' <param name="PO_ErrMsg">エラー時はエラーメッセージ、それ以外は空</param>    
    ''' <param name="PI_OldCnter">更新前のカウンター(更新時に渡す)</param>    
    ''' <returns>0 :正常終了
    '''         -255:その他エラー
    ''' 　　　　　-100:カウンター不一致
    ''' 　　　　　-115:ロックエラー
    ''' 　　　　　-150:既に削除済み</returns>
    Public Function FncLockMyRec(ByVal PI_Tnk As gtypSirskTnk, _
                                ByRef PO_ErrMsg As String, _
                                Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim mobjErr As Com01Def.Com01Err
        Dim SSQL As String
        Dim mDs As DataSet = Nothing
        Dim RET As Integer = -255

        Try
            PO_ErrMsg = ""


            SSQL = ""
            ' Reads only CNTER, which is enough both to confirm the row exists and to compare
            ' versions.
            SSQL = "SELECT CNTER FROM M55_SIRSK_HIN_TNK WITH (UPDLOCK) "
            SSQL = SSQL & "WHERE "
            SSQL = SSQL & " SIRSK_CD = '" & FncSqlStr(PI_Tnk.SIRSK_CD) & "' AND "
            SSQL = SSQL & " HIN_CD = '" & FncSqlStr(PI_Tnk.HIN_CD) & "' AND "
            SSQL = SSQL & " TANKA_KBN = '" & FncSqlStr(PI_Tnk.TANKA_KBN) & "' AND "
            SSQL = SSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            mDs = New DataSet
            mobjErr = m_Com01.ExecuteAdapter(SSQL, mDs, "")
            If mobjErr = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_Tnk.SIRSK_CD & "]、商品コード[" & _
                                    PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "])"
                RET = -115
                Exit Try

            ElseIf mobjErr = Com01Def.Com01Err.Inv Then

                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_Tnk.SIRSK_CD & "]、商品コード[" & _
                                    PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "])"
                RET = -150
                Exit Try

            ElseIf mobjErr <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_Tnk.SIRSK_CD & "]、商品コード[" & _
                                    PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "])"
                Exit Try
            End If

            ' -1 is the "no check" marker, matching the default parameter and the value set by
            ' Initialize. For example, a stored CNTER of 7 against PI_OldCnter 6 returns -100.
            If PI_OldCnter <> -1 Then
                If CInt(mDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                    'カウンターが一致しない場合はエラー
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg &= "(仕入先商品単価マスタ　仕入先コード[" & PI_Tnk.SIRSK_CD & "]、商品コード[" & _
                                    PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "])"
                    RET = -100
                    Exit Try
                End If
            End If

            ' Disposed on the success path; mDs is then set to Nothing so the Finally block does
            ' not dispose it again.
            mDs.Dispose()
            mDs = Nothing

            RET = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            Try
                If mDs Is Nothing = False Then
                    mDs.Dispose()
                End If
            Catch ex As Exception
                'なにもしない
            End Try

        End Try

        Return RET

    End Function
End Class
