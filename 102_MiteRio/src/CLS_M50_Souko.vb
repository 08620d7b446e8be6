' Reads, inserts, updates and deletes rows of the M50_SOUKO warehouse table through a Com01
' object, building each SQL statement as text with quotes doubled by EscapeSql. Reads are driven
' by the public m_Joken search structure: callers fill its fields and call a GetSouko overload,
' which runs FncMakeSqlRead and either maps each row into a gtypSouko or fills the caller's
' DataSet; GetOneSouko rewrites m_Joken itself. Update and delete take an update lock through
' FncLockMyRec, which also compares the row's CNTER counter to detect concurrent changes. Deletion
' first probes referencing tables with FncDeleteCheck and afterwards removes dependent stock rows
' with FncDeleteOtherMst. Apart from the constructor, the public methods report through an integer
' return code and an error-message out parameter, catching exceptions into that message instead of
' rethrowing.
Option Strict Off
Option Explicit On

''' <summary>
''' Warehouse master access. Every statement is limited to FK01.gstrKaiCd.
''' </summary>
Public Class CLS_M50_Souko

    '定数定義
    Const C_CLASS_NAME As String = "CLS_M50_Souko"

    'パブリック変数

    Public Database As Com01

    '倉庫データ設定用構造体
    Structure gtypSouko
        ''' <summary>
        ''' Holds one warehouse row as read by SetToStruct and as written by FncInsert and
        ''' FncUpdate. SOUKO_BNR_NM, BusinessRemark and SalesStaffRemark come only from the joined
        ''' lookup tables in FncMakeSqlRead, and neither write method sends them back to the table.
        ''' </summary>
        Dim Code As String
        Dim Name As String
        Dim Remark As String
        Dim NameKana As String
        Dim POST_NO As String
        Dim Address1 As String
        Dim Address2 As String
        Dim TELNO As String
        Dim Fax As String
        Dim SOUKO_BNR_CD As String
        Dim SOUKO_BNR_NM As String
        Dim BusinessCode As String
        Dim BusinessRemark As String
        Dim SalesStaffCode As String
        Dim SalesStaffRemark As String
        Dim SOUKO_KBN As FKDef.genmSoukoKbn
        Dim Usage As FKDef.genmSiyoKbn
        Dim RegisteredDate As String
        Dim UpdatedDate As String
        Dim INPMAN As String
        ''' <summary>
        ''' Mirrors the row's change counter. FncUpdate passes it to FncLockMyRec, so it must hold
        ''' the value read together with the row; -1 turns the counter comparison off.
        ''' </summary>
        Dim CNTER As Integer
        'UPDATE時のみ指定。変更した項目のMstDef.defKousin.Updを設定してください
        Dim KousinSiji As MstDef.defKousin
        ''' <summary>
        ''' Resets every field before reuse. SetToStruct calls it first, so a reused variable
        ''' carries nothing over from an earlier row. The defaults are the own-company warehouse
        ''' kind, usage on, CNTER -1 (no counter check on update) and KousinSiji Skip.
        ''' </summary>
        Public Sub Initialize()
            Code = ""
            Name = ""
            Remark = ""
            NameKana = ""
            POST_NO = ""
            Address1 = ""
            Address2 = ""
            TELNO = ""
            Fax = ""
            SOUKO_BNR_CD = ""
            SOUKO_BNR_NM = ""
            BusinessCode = ""
            BusinessRemark = ""
            SalesStaffCode = ""
            SalesStaffRemark = ""
            SOUKO_KBN = FKDef.genmSoukoKbn.Jisya
            Usage = FKDef.genmSiyoKbn.SiyoOn
            RegisteredDate = ""
            UpdatedDate = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    '倉庫マスタ検索条件指定用定数
    Enum enmFindSoukoKbn
        ''' <summary>
        ''' The members take -1, 0, 1 and 2 in declaration order. FncMakeSqlRead writes the member's
        ''' number straight into the SOUKO_KBN condition, and its label CASE reads 1 as own and 2 as
        ''' consigned, so this order must match the stored values. All (-1) adds no condition.
        ''' </summary>
        All = -1            '指定なし
        ZaikoNotNeed        '在庫管理不要
        Own                 '自社
        Consigned           '預け
    End Enum

    '倉庫マスタ検索条件指定用構造体
    Structure gtypSearch
        ''' <summary>
        ''' Any field left at its Initialize value (empty string, All or -1) adds no condition to
        ''' the WHERE clause, so a freshly initialized structure selects every warehouse of the
        ''' current company.
        ''' </summary>
        Dim CodeFrom As String      '倉庫コード(開始)--
        Dim CodeTo As String        '倉庫コード(終了)--
        Dim Cd_Not As String        '<>指定--
        Dim Cd_Like As String       'Like指定--
        Dim Nm_Like As String       'Like指定--
        Dim Km_Like As String       'Like指定--
        Dim Rm_Like As String       'Like指定--
        ''' <summary>
        ''' FncMakeSqlRead compares PostNo, PhoneFilter and FaxFilter by equality, not with LIKE, so
        ''' a partial number matches nothing.
        ''' </summary>
        Dim PostNo As String        'Like指定--
        Dim Adr_Like As String      'Like指定--
        Dim PhoneFilter As String   'Like指定--
        Dim FaxFilter As String     'Like指定--
        Dim SoukoBnrCd As String    '指定--
        Dim BusinessCodeFilter As String    '指定--
        Dim SalesStaffCodeFilter As String  '指定--
        Dim SoukoKbn As enmFindSoukoKbn '指定--
        Dim UsageFilterValue As MstDef.defFindSiyoKbn '指定--
        ''' <summary>
        ''' The lower bounds TrkDate1 and MntDate1 are used exactly as given. The upper bounds
        ''' TrkDate2 and MntDate2 get " 23:59:59" appended when they contain no colon.
        ''' </summary>
        Dim TrkDate1 As String         '範囲指定Like日時
        Dim TrkDate2 As String         '範囲指定Like日時
        Dim MntDate1 As String         '範囲指定Like日時
        Dim MntDate2 As String         '範囲指定Like日時
        Dim Inpman As String           '指定--
        Dim Cnter As Integer         '指定なし
        ''' <summary>
        ''' A value of 1 sorts by code descending and 2 by HINDO descending, then by code. Any other
        ''' value sorts by code ascending.
        ''' </summary>
        Dim Junjo As Integer         'ソート順(0=倉庫コード順)
        ''' <summary>
        ''' Restores the "no filter" state. GetOneSouko calls this before setting its own
        ''' conditions.
        ''' </summary>
        Public Sub Initialize()
            CodeFrom = ""
            CodeTo = ""
            Cd_Not = ""
            Cd_Like = ""
            Nm_Like = ""
            Km_Like = ""
            Rm_Like = ""
            PostNo = ""
            Adr_Like = ""
            PhoneFilter = ""
            FaxFilter = ""
            SoukoBnrCd = ""
            BusinessCodeFilter = ""
            SalesStaffCodeFilter = ""
            SoukoKbn = enmFindSoukoKbn.All
            UsageFilterValue = MstDef.defFindSiyoKbn.All
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1
            Junjo = 0
        End Sub
    End Structure


    'パブリック変数
    Public m_Joken As gtypSearch '検索条件


    '/ ===================================================================
    '/ 機能      : コンストラクタ
    '/ 返り値    : なし
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Sub New(ByRef PI_Com01 As Com01) 'DatabaseAccessクラスのインスタンス
        'メインDBコネクションを引き継ぐ
        If PI_Com01 Is Nothing Then
            ' The instance keeps the passed Com01 and sends every query through it. A Nothing
            ' argument is therefore rejected here instead of failing at the first database call.
            Throw New Exception("CLS_M50_Souko初期化エラー  PI_Com01がNothingです")
        Else
            Database = PI_Com01
        End If
        '各パラメータのインスタンス生成と初期化
        m_Joken.Initialize()
    End Sub

    '/ ===================================================================
    '/ 機能      : SQL文字列リテラル用に値をエスケープする
    '/ 返り値    : String
    '/ 機能詳細  : 
    '/ 備考      : 
    Private Function EscapeSql(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside a quoted SQL literal; for example,
        ' ab'c becomes ab''c. No other character is changed, so % and _ keep their wildcard
        ' meaning inside the LIKE patterns built by FncMakeSqlRead.
        Return Replace(PI_Value, "'", "''")
    End Function

    '/ ===================================================================
    '/ 機能      : 倉庫データを読み込む
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function GetSouko(
            ByRef PO_DataList As List(Of gtypSouko),
            ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim OutParam As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim r As DataRow
        Dim ClsWk As New gtypSouko
        Dim intI As Integer

        ' The result starts at -255 and keeps that value on every failure path except Inv. This
        ' lets a caller tell "no rows" apart from an error.
        GetSouko = -255
        Try
            PO_ErrMsg = ""
            ' A Nothing list is rejected before any query runs, leaving the result at -255.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "倉庫データを設定するリストがNothingです"
                GoTo INCH_END
            End If
            ' The list is emptied before the query, so after a failure or a no-match result the
            ' caller holds an empty list rather than stale rows.
            PO_DataList.Clear()
            strSQL = ""
            ' The query reflects whatever m_Joken holds at this moment, so callers must set the
            ' search fields first. A preceding GetOneSouko call will have replaced them.
            strSQL = FncMakeSqlRead()
            ds = New DataSet
            OutParam = Database.ExecuteAdapter(strSQL, ds, "")
            ' Negative codes are read failures. Inv is tested afterwards and passed through as the
            ' result, which per GetOneSouko's note means no matching warehouse.
            If OutParam < 0 Then
                PO_ErrMsg = "倉庫マスタの読み込みに失敗しました。"
                GoTo INCH_END
            End If
            If OutParam = Com01Def.Com01Err.Inv Then
                GetSouko = Com01Def.Com01Err.Inv
                ds.Dispose()
                ds = Nothing
                GoTo INCH_END
            End If
            ' ClsWk is a structure, so each Add stores a copy. Refilling ClsWk for the next row
            ' therefore does not change entries already in the list.
            For intI = 0 To ds.Tables(0).Rows.Count - 1
                r = ds.Tables(0).Rows(intI)
                SetToStruct(r, ClsWk)
                PO_DataList.Add(ClsWk)
            Next intI
            ds.Dispose()
            ds = Nothing
            GetSouko = Com01Def.Com01Err.Ok
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            ' Frame 0 of a newly created StackTrace is this method, so the message ends with the
            ' class name and this method's name. The result stays -255.
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            ' Finally also runs when GoTo or Exit Function leaves the Try. Paths that already
            ' disposed the DataSet set ds to Nothing, so only the remaining paths dispose it here,
            ' and any error from that is swallowed.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch
            End Try
        End Try

' Every early exit jumps here and returns whatever value the function name holds at that point.
INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : DataRowデータを倉庫構造体にセットする
    '/ 返り値    : なし
    '/ 機能詳細  : 
    '/ 備考      : 
    Private Sub SetToStruct(
        ByRef PI_DataRow As DataRow,
        ByRef PO_Struct As gtypSouko)
        ' Each column is assigned through implicit conversion under Option Strict Off. The three
        ' lookup names can never be DBNull because FncMakeSqlRead wraps them in IsNull. Any other
        ' column must hold a value, because a DBNull cannot convert to String and the resulting
        ' exception reaches the caller's Catch.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.Code = .Item("SOUKO_CD")
            PO_Struct.Name = .Item("SOUKO_NM")
            PO_Struct.NameKana = .Item("SOUKO_KM")
            PO_Struct.Remark = .Item("SOUKO_RM")
            PO_Struct.POST_NO = .Item("POST_NO")
            PO_Struct.Address1 = .Item("ADR1")
            PO_Struct.Address2 = .Item("ADR2")
            PO_Struct.TELNO = .Item("TELNO")
            PO_Struct.Fax = .Item("FAXNO")
            PO_Struct.SOUKO_BNR_CD = .Item("SOUKO_BNR_CD")
            PO_Struct.SOUKO_BNR_NM = .Item("SOUKO_BNR_NM")
            PO_Struct.BusinessCode = .Item("JIGYOU_CD")
            PO_Struct.BusinessRemark = .Item("JIGYOU_RM")
            PO_Struct.SalesStaffCode = .Item("EIG_TNT_CD")
            PO_Struct.SalesStaffRemark = .Item("EIG_TNT_RM")
            ' The stored numbers for SOUKO_KBN and SIYO_KBN become the enum values as they are.
            PO_Struct.SOUKO_KBN = .Item("SOUKO_KBN")
            PO_Struct.Usage = .Item("SIYO_KBN")
            ' Dates are turned into text with the fixed pattern yyyy/MM/dd HH:mm:ss under
            ' invariant culture, so the string does not depend on the machine's regional settings.
            ' FncInsert and FncUpdate can write such a string back unchanged.
            PO_Struct.RegisteredDate = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.UpdatedDate = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    '/ ===================================================================
    '/ 機能      : 倉庫データを読み込む
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function GetSouko(
            ByRef PO_Ds As DataSet,
            ByRef PI_TableNm As String,
            ByRef PO_ErrMsg As String) As Integer

        ' Runs the same m_Joken query but leaves the rows unmapped in the caller's DataSet under
        ' PI_TableNm. The SIYO_KBN_NM and SOUKO_KBN_NM label columns stay available for display.
        ' The DataSet belongs to the caller and is not disposed here.
        Dim strSQL As String
        Dim OutParam As Com01Def.Com01Err

        GetSouko = -255
        Try
            PO_ErrMsg = ""
            ' Unlike the list overload, this one adds to the caller's DataSet without clearing it
            ' first.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "倉庫データを設定するDataSetがNothingです"
                GoTo INCH_END
            End If
            strSQL = ""
            strSQL = FncMakeSqlRead()
            OutParam = Database.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            If OutParam < 0 Then
                PO_ErrMsg = "倉庫マスタの読み込みに失敗しました。"
                GoTo INCH_END
            End If
            ' On Inv the result is Inv and PO_Ds is not touched further.
            If OutParam = Com01Def.Com01Err.Inv Then
                GetSouko = Com01Def.Com01Err.Inv
                GoTo INCH_END
            End If
            GetSouko = Com01Def.Com01Err.Ok
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 読み込み用のSQL文字列を作る
    '/ 返り値    : String
    '/ 機能詳細  : 
    '/ 備考      : DB項目の中で日付項目はvarchar(8)型なので終日にしたい項目時刻を足す
    Private Function FncMakeSqlRead() As String
        ' Builds the SELECT from m_Joken. The LEFT JOINs keep warehouses whose classification,
        ' office or staff code has no matching row. Each join also matches on KAISYA_CD, so names
        ' belonging to another company are never picked up.
        Dim strSQL As String = ""

        strSQL = ""

        strSQL = "SELECT "
        strSQL = strSQL & " SO.* , "
        strSQL = strSQL & " IsNull(SOB.SOUKO_BNR_NM, '') AS SOUKO_BNR_NM, "
        strSQL = strSQL & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
        strSQL = strSQL & " IsNull(TN.TAN_RM, '') AS EIG_TNT_RM "
        ' A SIYO_KBN of 1 gets the "in use" label and any other value the "not in use" label.
        ' SOUKO_KBN 1 and 2 get the own and consigned labels, and every other value gets the "no
        ' stock management" label.
        strSQL = strSQL & " , CASE SO.SIYO_KBN WHEN 1 THEN '使用する' ELSE '使用しない' END AS SIYO_KBN_NM, "
        strSQL = strSQL & " CASE SO.SOUKO_KBN WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '直送等在庫管理不要' END AS SOUKO_KBN_NM "
        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M50_SOUKO AS SO "
        strSQL = strSQL & " LEFT JOIN M49_SOUKO_BNR AS SOB ON "
        strSQL = strSQL & "  SOB.SOUKO_BNR_CD = SO.SOUKO_BNR_CD AND "
        strSQL = strSQL & "  SOB.KAISYA_CD = SO.KAISYA_CD "
        strSQL = strSQL & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSQL = strSQL & "  JG.JIGYOU_CD = SO.JIGYOU_CD AND "
        strSQL = strSQL & "  JG.KAISYA_CD = SO.KAISYA_CD "
        strSQL = strSQL & " LEFT JOIN M29_TANTO AS TN ON "
        strSQL = strSQL & "  TN.TAN_CD = SO.EIG_TNT_CD AND "
        strSQL = strSQL & "  TN.KAISYA_CD = SO.KAISYA_CD "
        With m_Joken
            ' Each optional condition ends in " AND ", and the company condition is always
            ' appended last, so the WHERE clause stays valid with any mix of filters. A new filter
            ' must follow the same pattern and be placed before the company line.
            strSQL = strSQL & "WHERE "
            ' CodeFrom and CodeTo are inclusive string bounds. Setting both to the same code gives
            ' an exact match, which GetOneSouko relies on.
            If .CodeFrom <> "" Then
                strSQL = strSQL & " SO.SOUKO_CD >= '" & EscapeSql(.CodeFrom) & "' AND "
            End If
            If .CodeTo <> "" Then
                strSQL = strSQL & " SO.SOUKO_CD <= '" & EscapeSql(.CodeTo) & "' AND "
            End If
            If .Cd_Not <> "" Then
                strSQL = strSQL & " SO.SOUKO_CD <> '" & EscapeSql(.Cd_Not) & "' AND "
            End If
            If .Cd_Like <> "" Then
                ' These are substring matches: a Cd_Like of 01 becomes LIKE '%01%' and matches any
                ' code that contains 01.
                strSQL = strSQL & " SO.SOUKO_CD LIKE '%" & EscapeSql(.Cd_Like) & "%' AND "
            End If
            If .Nm_Like <> "" Then
                strSQL = strSQL & " (SO.SOUKO_NM LIKE '%" & EscapeSql(.Nm_Like) & "%') AND "
            End If
            If .Km_Like <> "" Then
                strSQL = strSQL & " SO.SOUKO_KM LIKE '%" & EscapeSql(.Km_Like) & "%' AND "
            End If
            If .Rm_Like <> "" Then
                strSQL = strSQL & " SO.SOUKO_RM LIKE '%" & EscapeSql(.Rm_Like) & "%' AND "
            End If
            If .PostNo <> "" Then
                strSQL = strSQL & " SO.POST_NO = '" & EscapeSql(.PostNo) & "' AND "
            End If
            If .Adr_Like <> "" Then
                ' The parentheses keep the OR between the two address columns from breaking out of
                ' the surrounding ANDs. The value matches if it appears in either line.
                strSQL = strSQL & " (SO.ADR1 LIKE '%" & EscapeSql(.Adr_Like) & "%' OR SO.ADR2 LIKE '%" & EscapeSql(.Adr_Like) & "%') AND "
            End If
            If .PhoneFilter <> "" Then
                strSQL = strSQL & " SO.TELNO = '" & EscapeSql(.PhoneFilter) & "' AND "
            End If
            If .FaxFilter <> "" Then
                strSQL = strSQL & " SO.FAXNO = '" & EscapeSql(.FaxFilter) & "' AND "
            End If
            If .SoukoBnrCd <> "" Then
                strSQL = strSQL & " SO.SOUKO_BNR_CD = '" & EscapeSql(.SoukoBnrCd) & "' AND "
            End If
            If .BusinessCodeFilter <> "" Then
                strSQL = strSQL & " SO.JIGYOU_CD = '" & EscapeSql(.BusinessCodeFilter) & "' AND "
            End If
            If .SalesStaffCodeFilter <> "" Then
                strSQL = strSQL & " SO.EIG_TNT_CD = '" & EscapeSql(.SalesStaffCodeFilter) & "' AND "
            End If
            If .SoukoKbn <> enmFindSoukoKbn.All Then
                ' The enum's number is written into the condition; for example, Own produces
                ' SO.SOUKO_KBN = '1'.
                strSQL = strSQL & " SO.SOUKO_KBN = '" & .SoukoKbn & "' AND "
            End If
            If .UsageFilterValue <> MstDef.defFindSiyoKbn.All Then
                strSQL = strSQL & " SO.SIYO_KBN = " & .UsageFilterValue & " AND "
            End If
            If .TrkDate1 <> "" Then
                strSQL = strSQL & " SO.TRK_YMD >= '" & EscapeSql(.TrkDate1) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                ' An upper bound without a colon is treated as a date only and extended to the
                ' last second of that day. A TrkDate2 holding just a date therefore also includes
                ' rows registered during that day, while a value that already carries a time is
                ' used as it is. The appended suffix is a constant, so it sits outside EscapeSql.
                strSQL = strSQL & " SO.TRK_YMD <= '" & EscapeSql(.TrkDate2) & If(InStr(.TrkDate2, ":") = 0, " 23:59:59", "") & "' AND "
            End If
            If .MntDate1 <> "" Then
                strSQL = strSQL & " SO.MNT_YMD >= '" & EscapeSql(.MntDate1) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSQL = strSQL & " SO.MNT_YMD <= '" & EscapeSql(.MntDate2) & If(InStr(.MntDate2, ":") = 0, " 23:59:59", "") & "' AND "
            End If
            If .Inpman <> "" Then
                strSQL = strSQL & " SO.INPMAN = '" & EscapeSql(.Inpman) & "' AND "
            End If
            ' -1 means no filter. Any other number, including 0, must match CNTER exactly.
            If .Cnter <> -1 Then
                strSQL = strSQL & " SO.CNTER = " & .Cnter & " AND "
            End If
            strSQL = strSQL & " SO.KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "
            ' The ordering clause always follows the WHERE clause. HINDO is read only here.
            Select Case .Junjo
                Case 1
                    strSQL = strSQL & "ORDER BY SO.SOUKO_CD DESC "
                Case 2
                    strSQL = strSQL & "ORDER BY SO.HINDO DESC, SO.SOUKO_CD ASC "
                Case Else
                    strSQL = strSQL & "ORDER BY SO.SOUKO_CD ASC "
            End Select
        End With
        ' The returned text has no trailing semicolon and is run as a single statement by Com01.
        FncMakeSqlRead = strSQL

    End Function

    '/ ===================================================================
    '/ 機能      : 指定されたコードの倉庫データを読み込む
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : コードに合致する倉庫データが存在しない場合は
    '/             返り値 Com01Def.Com01Err.Inv を返し PO_Data はクリアされる
    '/ 備考      : 
    Public Function GetOneSouko(
            ByVal PI_Cd As String,
            ByRef PO_Data As gtypSouko,
            ByRef PO_ErrMsg As String,
            Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        ' Overwrites the shared m_Joken with an exact-code range and the given usage filter. Any
        ' search conditions a caller had set are lost after this call.
        Dim strSQL As String
        Dim OutParam As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        GetOneSouko = -255
        Try
            PO_ErrMsg = ""
            With m_Joken
                .Initialize()
                .CodeFrom = PI_Cd
                .CodeTo = PI_Cd
                ' With the default All, the warehouse is found whatever its usage. Passing a
                ' specific usage value makes a warehouse with a different usage come back as Inv.
                .UsageFilterValue = PI_SiyoKbn
            End With
            ' PO_Data is reset before the query, so after Inv, a failure or an exception the
            ' caller holds an initialized structure, not the previous warehouse.
            PO_Data.Initialize()
            strSQL = ""
            strSQL = FncMakeSqlRead()
            ds = New DataSet
            OutParam = Database.ExecuteAdapter(strSQL, ds, "")
            If OutParam < 0 Then
                PO_ErrMsg = "倉庫マスタの読み込みに失敗しました。"
                GoTo INCH_END
            End If
            If OutParam = Com01Def.Com01Err.Inv Then
                GetOneSouko = Com01Def.Com01Err.Inv
                ds.Dispose()
                ds = Nothing
                GoTo INCH_END
            End If
            ' Only the first returned row is mapped. The code relies on Ok meaning that at least
            ' one row came back.
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)
            ds.Dispose()
            ds = Nothing
            GetOneSouko = Com01Def.Com01Err.Ok
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch
            End Try
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 倉庫データを追加する
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 追加に成功した場合も失敗した場合もロックは解除する
    '/ 備考      : 
    Public Function FncInsert(
            ByRef PI_AddStruct As gtypSouko,
            ByRef PI_CanCommit As Boolean,
            ByRef PO_ErrMsg As String) As Integer
        ' blnBegan records that this call opened a transaction, so the Finally block rolls back
        ' only a transaction it began itself.
        Dim blnBegan As Boolean = False
        Dim OutParam As Com01Def.Com01Err
        Dim strSQL As String
        FncInsert = -255
        Try
            PO_ErrMsg = ""
            ' With PI_CanCommit False, no transaction is begun, committed or rolled back here. The
            ' insert then runs within whatever the caller has open on Database.
            If PI_CanCommit = True Then
                OutParam = Database.BeginTrans()
                If OutParam <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo INCH_END
                End If
                blnBegan = True
            End If
            'データの追加
            strSQL = ""
            strSQL = "INSERT INTO M50_SOUKO ("
            strSQL &= " KAISYA_CD, "
            strSQL &= " SOUKO_CD, "
            strSQL &= " SOUKO_KM, "
            strSQL &= " SOUKO_NM, "
            strSQL &= " SOUKO_RM, "
            strSQL &= " POST_NO, "
            strSQL &= " ADR1, "
            strSQL &= " ADR2, "
            strSQL &= " TELNO, "
            strSQL &= " FAXNO, "
            strSQL &= " SOUKO_BNR_CD, "
            strSQL &= " JIGYOU_CD, "
            strSQL &= " EIG_TNT_CD, "
            strSQL &= " SOUKO_KBN, "
            strSQL &= " SIYO_KBN, "
            strSQL &= " TRK_YMD, "
            strSQL &= " MNT_YMD, "
            strSQL &= " INPMAN, "
            strSQL &= " CNTER "
            strSQL &= ") VALUES ("
            ' The company code comes from FK01.gstrKaiCd, not from the structure, so new rows are
            ' written for the current company.
            strSQL &= "'" & EscapeSql(FK01.gstrKaiCd) & "', "
            strSQL &= "'" & EscapeSql(PI_AddStruct.Code) & "', "
            ' Free-text columns use N'' literals so non-ASCII text is sent as Unicode. Code
            ' columns use plain literals.
            strSQL &= "N'" & EscapeSql(PI_AddStruct.NameKana) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.Name) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.Remark) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.POST_NO) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.Address1) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.Address2) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.TELNO) & "', "
            strSQL &= "N'" & EscapeSql(PI_AddStruct.Fax) & "', "
            strSQL &= "'" & EscapeSql(PI_AddStruct.SOUKO_BNR_CD) & "', "
            strSQL &= "'" & EscapeSql(PI_AddStruct.BusinessCode) & "', "
            strSQL &= "'" & EscapeSql(PI_AddStruct.SalesStaffCode) & "', "
            strSQL &= PI_AddStruct.SOUKO_KBN & ", "
            strSQL &= PI_AddStruct.Usage & ", "
            ' An empty date string is replaced by the server time from FK01.gcnnMain.GetSvrTime,
            ' so a new row always gets both dates. A supplied string is written as given.
            If PI_AddStruct.RegisteredDate <> "" Then
                strSQL &= "'" & EscapeSql(PI_AddStruct.RegisteredDate) & "', "
            Else
                strSQL &= "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.UpdatedDate <> "" Then
                strSQL &= "'" & EscapeSql(PI_AddStruct.UpdatedDate) & "', "
            Else
                strSQL &= "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strSQL &= "'" & EscapeSql(PI_AddStruct.INPMAN) & "', "
            ' A new row starts with CNTER 0, and each successful FncUpdate adds one.
            strSQL &= "0 "
            strSQL &= ") "

            OutParam = Database.RunSql(strSQL, 0)

            '主キー重複エラー
            If OutParam = Com01Def.Com01Err.PrKeyErr Then
                ' A duplicate key returns -100 and a lock conflict returns -115. Any other failure
                ' keeps -255, so callers can choose a message or a retry from the code alone.
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_AddStruct.Code & "])"
                FncInsert = -100
                GoTo INCH_END
            End If
            '排他ロックエラー
            If OutParam = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_AddStruct.Code & "])"
                FncInsert = -115
                GoTo INCH_END
            End If
            '失敗
            If OutParam <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫マスタの追加に失敗しました。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_AddStruct.Code & "])"
                GoTo INCH_END
            End If
            '《コミット》
            If PI_CanCommit = True Then
                ' Commit happens only after RunSql has reported Ok. Clearing blnBegan stops the
                ' Finally block from rolling back.
                Database.Commit()
                blnBegan = False
            End If
            FncInsert = 0
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            ' GoTo and Exit Function both pass through Finally. Every failure after BeginTrans,
            ' including an exception that leaves the result at -255, is therefore rolled back
            ' here.
            If FncInsert <> 0 And PI_CanCommit = True And blnBegan = True Then
                Database.RollBack()
                blnBegan = False
            End If
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 倉庫データを更新する
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 更新に成功した場合も失敗した場合もロックは解除する
    '/ 備考      : 
    Public Function FncUpdate(
            ByRef PI_UpdStruct As gtypSouko,
            ByRef PI_CanCommit As Boolean,
            ByRef PO_ErrMsg As String) As Integer

        ' Follows the same PI_CanCommit and blnBegan rules as FncInsert. It also relies on the
        ' CNTER carried in the structure to reject stale edits.
        Dim blnBegan As Boolean = False
        Dim OutParam As Com01Def.Com01Err
        Dim strSQL As String
        Dim intRecCounter As Integer
        Dim intLockStatus As Integer


        FncUpdate = -255
        Try
            PO_ErrMsg = ""
            If PI_CanCommit = True Then
                OutParam = Database.BeginTrans()
                If OutParam <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo INCH_END
                End If
                blnBegan = True
            End If
            'ロック
            intLockStatus = FncLockMyRec(PI_UpdStruct.Code, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The lock is taken after BeginTrans, so the UPDLOCK lasts until commit or rollback.
            ' FncLockMyRec's -100 (counter changed), -150 (row deleted) or -255 is returned
            ' unchanged, together with its message.
            If intLockStatus <> 0 Then
                FncUpdate = intLockStatus
                GoTo INCH_END
            End If

            'データの更新
            strSQL = ""
            ' Every editable column is overwritten from the structure, so callers must pass a
            ' fully populated one, normally read by GetOneSouko. TRK_YMD and KAISYA_CD keep their
            ' stored values.
            strSQL = "UPDATE M50_SOUKO SET "
            strSQL &= " SOUKO_KM = N'" & EscapeSql(PI_UpdStruct.NameKana) & "', "
            strSQL &= " SOUKO_NM = N'" & EscapeSql(PI_UpdStruct.Name) & "', "
            strSQL &= " SOUKO_RM = N'" & EscapeSql(PI_UpdStruct.Remark) & "', "
            strSQL &= " POST_NO = N'" & EscapeSql(PI_UpdStruct.POST_NO) & "', "
            strSQL &= " ADR1 = N'" & EscapeSql(PI_UpdStruct.Address1) & "', "
            strSQL &= " ADR2 = N'" & EscapeSql(PI_UpdStruct.Address2) & "', "
            strSQL &= " TELNO = N'" & EscapeSql(PI_UpdStruct.TELNO) & "', "
            strSQL &= " FAXNO = N'" & EscapeSql(PI_UpdStruct.Fax) & "', "
            strSQL &= " SOUKO_BNR_CD = '" & EscapeSql(PI_UpdStruct.SOUKO_BNR_CD) & "', "
            strSQL &= " JIGYOU_CD = '" & EscapeSql(PI_UpdStruct.BusinessCode) & "', "
            strSQL &= " EIG_TNT_CD = '" & EscapeSql(PI_UpdStruct.SalesStaffCode) & "', "
            strSQL &= " SOUKO_KBN = " & PI_UpdStruct.SOUKO_KBN & ", "
            strSQL &= " SIYO_KBN = " & PI_UpdStruct.Usage & ", "
            If PI_UpdStruct.UpdatedDate <> "" Then
                strSQL &= " MNT_YMD = '" & EscapeSql(PI_UpdStruct.UpdatedDate) & "', "
            Else
                strSQL &= " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strSQL &= " INPMAN = '" & EscapeSql(PI_UpdStruct.INPMAN) & "', "
            ' Incrementing CNTER in the same statement invalidates every copy read earlier. For
            ' example, a screen holding CNTER 3 succeeds and leaves 4; a second screen still
            ' holding 3 then fails the FncLockMyRec check with -100.
            strSQL &= " CNTER = (CNTER + 1) "
            strSQL &= "WHERE "
            strSQL &= " SOUKO_CD = '" & EscapeSql(PI_UpdStruct.Code) & "' AND "
            strSQL &= " KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "

            OutParam = Database.RunSql(strSQL, intRecCounter)
            '排他ロックエラー
            If OutParam = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_UpdStruct.Code & "])"
                FncUpdate = -115
                GoTo INCH_END
                '失敗
            ElseIf OutParam <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫マスタの更新に失敗しました。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_UpdStruct.Code & "])"
                GoTo INCH_END
                '更新データがない
            ElseIf intRecCounter <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_UpdStruct.Code & "])"
                GoTo INCH_END
            End If
            'コミット
            If PI_CanCommit = True Then
                Database.Commit()
                blnBegan = False
            End If
            FncUpdate = 0
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            If FncUpdate <> 0 And PI_CanCommit = True And blnBegan = True Then
                Database.RollBack()
                blnBegan = False
            End If
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 倉庫データを削除する
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function FncDelete(ByVal PI_Cd As String,
         ByRef PI_CanCommit As Boolean,
         ByRef PO_ErrMsg As String) As Integer

        ' Deletes one warehouse and its dependent stock rows. The same PI_CanCommit and blnBegan
        ' rules as FncInsert apply.
        Dim blnBegan As Boolean = False
        Dim OutParam As Com01Def.Com01Err
        Dim strSQL As String
        Dim intLockStatus As Integer

        FncDelete = -255
        Try
            PO_ErrMsg = ""

            '削除可能かチェック
            intLockStatus = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before BeginTrans and before the lock. An in-use warehouse (15)
            ' is turned into -105, and a failed check returns -255 with the check's own message.
            If intLockStatus < 0 Then
                GoTo INCH_END
            ElseIf intLockStatus = 15 Then
                FncDelete = -105
                GoTo INCH_END
            End If
            If PI_CanCommit = True Then
                OutParam = Database.BeginTrans()
                If OutParam <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo INCH_END
                End If
                blnBegan = True
            End If
            'ロック
            intLockStatus = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' Locking without a counter only confirms that the row still exists and holds it. A
            ' deleted row returns -150.
            If intLockStatus <> 0 Then
                FncDelete = intLockStatus
                GoTo INCH_END
            End If
            'データの削除
            strSQL = ""
            strSQL = "DELETE FROM M50_SOUKO "
            strSQL &= "WHERE "
            strSQL &= " SOUKO_CD = '" & EscapeSql(PI_Cd) & "' AND "
            strSQL &= " KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "
            ' The row count is not requested here. The lock above has already confirmed that the
            ' row exists within this transaction.
            OutParam = Database.RunSql(strSQL, 0)
            '排他ロックエラー
            If OutParam = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                FncDelete = -115
                GoTo INCH_END
                '失敗
            ElseIf OutParam <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫マスタの更新に失敗しました。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                GoTo INCH_END
            End If
            '関連データの削除
            intLockStatus = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            ' Dependent stock rows are removed after the warehouse row but inside the same
            ' transaction. When PI_CanCommit is True, a failure there also rolls back the
            ' warehouse deletion.
            If intLockStatus < 0 Then
                GoTo INCH_END
            End If
            'コミット
            If PI_CanCommit = True Then
                Database.Commit()
                blnBegan = False
            End If
            FncDelete = 0
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            If FncDelete <> 0 And PI_CanCommit = True And blnBegan = True Then
                Database.RollBack()
                blnBegan = False
            End If
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 指定されたコードの倉庫データをロックする
    '/ 返り値    : 0:正常終了
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function FncLockMyRec(
        ByVal PI_Cd As String,
            ByRef PO_ErrMsg As String,
            Optional PI_OldCnter As Integer = -1) As Integer
        ' Being public, this can also be called by other code that needs to lock a warehouse row
        ' inside its own transaction. PI_OldCnter -1 skips the counter comparison.
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim OutParam As Com01Def.Com01Err

        FncLockMyRec = -255
        Try
            PO_ErrMsg = ""
            'データのロック
            strSQL = ""
            ' UPDLOCK holds the row until the enclosing transaction ends. Reading CNTER in the
            ' same statement lets the caller's counter be checked against the locked value.
            strSQL = "SELECT CNTER FROM M50_SOUKO WITH (UPDLOCK) "
            strSQL &= "WHERE "
            strSQL &= " SOUKO_CD = '" & EscapeSql(PI_Cd) & "' AND "
            strSQL &= " KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "
            ds = New DataSet
            OutParam = Database.ExecuteAdapter(strSQL, ds, "")

            '排他ロックエラー
            If OutParam = Com01Def.Com01Err.LockErr Then
                ' A lock conflict returns -255 with its own message, distinct from the generic
                ' lock failure below.
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                GoTo INCH_END
            End If
            ' The code relies on Ok meaning the row was found and Inv meaning it was not, the same
            ' convention FncDeleteCheck uses.
            Select Case OutParam
                Case Com01Def.Com01Err.Ok
                    'ロックできた
                    '指定されているカウンタと異なる場合はほかで更新されている
                    '※PI_OldCnter = -1 の場合はカウンタのチェックはしない
                    If PI_OldCnter = -1 Then
                    ElseIf CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                        ' For example, a caller holding CNTER 3 while the locked row shows 4 gets
                        ' -100, because another update has run since the read.
                        FncLockMyRec = -100
                        GoTo INCH_END
                    End If
                Case Com01Def.Com01Err.Inv
                    '削除されている
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    GoTo INCH_END
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(倉庫マスタ　倉庫コード[" & PI_Cd & "])"
                    GoTo INCH_END
            End Select

            ds.Dispose()
            ds = Nothing
            FncLockMyRec = 0

            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch
            End Try
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 関連するテーブルに該当する倉庫データがないかチェックし、
    '/             なければ0を返す
    '/ 返り値    : Integer (0=なし, 0以外=あり)
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function FncDeleteCheck(
            ByVal PI_DelCd As String,
            ByRef PO_ErrMsg As String) As Integer

        ' Probes a fixed list of 15 table and column pairs in order, with one SELECT each, and
        ' stops at the first table that holds the code. Some tables are probed on several columns,
        ' such as D41_NYUSYU_HD on both its incoming and outgoing warehouse columns.
        Dim strSQL As String
        Dim intI As Integer
        Dim strTblNm As String
        Dim strCd As String
        Dim strUseNm As String
        Dim OutParam As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        FncDeleteCheck = -255
        Try
            PO_ErrMsg = ""
            '使用チェック
            strTblNm = ""
            strCd = ""
            strUseNm = ""
            ' The bound of 20 is larger than the list, and Case Else leaves the loop once index 15
            ' is reached. A new case below 20 therefore extends the check without changing the
            ' bound.
            For intI = 0 To 20
                Select Case intI
                    Case 0
                        strTblNm = "M20_JIGYOUSYO"
                        strCd = "SOUKO_CD"
                        strUseNm = "事業所マスタ"
                    Case 1
                        strTblNm = "D07_JYU_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "受注データ"
                    Case 2
                        strTblNm = "D12_URI_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "売上データ"
                    Case 3
                        strTblNm = "D22_HTU_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "発注データ"
                    Case 4
                        strTblNm = "D32_SIR_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "仕入データ"
                    Case 5
                        strTblNm = "D41_NYUSYU_HD"
                        strCd = "NYUSOUKO_CD"
                        strUseNm = "入出庫データ"
                    Case 6
                        strTblNm = "D41_NYUSYU_HD"
                        strCd = "SYUSOUKO_CD"
                        strUseNm = "入出庫データ"
                    Case 7
                        strTblNm = "D02_MIT_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "見積データ"
                    Case 8
                        strTblNm = "D63_CUT"
                        strCd = "SOUKO_CD"
                        strUseNm = "切断データ"
                    Case 9
                        strTblNm = "D61_PRD_HD"
                        strCd = "SOUKO_CD"
                        strUseNm = "生産ヘッダデータ"
                    Case 10
                        strTblNm = "D62_PRD_BD"
                        strCd = "Z_SOUKO_CD"
                        strUseNm = "生産ヘッダデータ"
                    Case 11
                        strTblNm = "D62_PRD_BD"
                        strCd = "K_SOUKO_CD"
                        strUseNm = "生産ヘッダデータ"
                    Case 12
                        strTblNm = "D62_PRD_BD"
                        strCd = "N_SOUKO_CD"
                        strUseNm = "生産ヘッダデータ"
                    Case 13
                        strTblNm = "D66_KAKOU_ZI"
                        strCd = "SOUKO_CD"
                        strUseNm = "加工材料データ"
                    Case 14
                        strTblNm = "D67_KAKOU_BD"
                        strCd = "SOUKO_CD"
                        strUseNm = "加工データ"
                    Case Else
                        Exit For
                End Select
                strSQL = ""
                ' Table and column names are concatenated directly because they come only from the
                ' literals above; only the code value is escaped. A single row is enough, so the
                ' query does not count.
                strSQL = "SELECT " & strCd & " FROM " & strTblNm & " WHERE " & strCd & " = '" & EscapeSql(PI_DelCd) & "' "
                strSQL = strSQL & " AND KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "
                ds = New DataSet
                OutParam = Database.ExecuteAdapter(strSQL, ds, "")
                '存在
                If OutParam = Com01Def.Com01Err.Ok Then
                    ' An in-use warehouse returns 15, which tells it apart from a failed query.
                    PO_ErrMsg = "この倉庫は使用されているため削除できません。(" & strUseNm & "　倉庫コード[" & PI_DelCd & "])"
                    FncDeleteCheck = 15
                    GoTo INCH_END
                ElseIf OutParam <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "使用チェックに失敗しました(" & strUseNm & "　倉庫コード[" & PI_DelCd & "])"
                    GoTo INCH_END
                End If
                ds.Dispose()
            Next
            ' Reached only when every probe returned Inv.
            FncDeleteCheck = 0

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name
        End Try

INCH_END:
    End Function

    '/ ===================================================================
    '/ 機能      : 倉庫に関連がある他テーブルから削除する
    '/ 返り値    : Integer 0:正常終了, 0以外:エラー
    '/ 機能詳細  : 
    '/ 備考      : 
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
        ' Removes the warehouse's rows from the three stock tables M53_SOUKO_HIN, R31_SOUKO_HIN
        ' and R32_YUKO_SOUKO_HIN. It runs within whatever transaction Database holds and neither
        ' begins nor commits one itself.
        Dim strTbl As String
        Dim strTblNm As String
        Dim strCd As String
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim OutParam As Com01Def.Com01Err
        Dim intCnt As Integer

        FncDeleteOtherMst = -255
        Try
            PO_ErrMsg = ""

            strTbl = ""
            strTblNm = ""
            strCd = ""
            ' Uses the same layout as FncDeleteCheck: cases 0 to 2 define the tables, and Case
            ' Else leaves the loop at index 3.
            For intCnt = 0 To 9
                Select Case intCnt
                    Case 0
                        strTbl = "M53_SOUKO_HIN"
                        strCd = "SOUKO_CD"
                        strTblNm = "倉庫別商品在庫マスタ"
                    Case 1
                        strTbl = "R31_SOUKO_HIN"
                        strCd = "SOUKO_CD"
                        strTblNm = "倉庫別商品累計"
                    Case 2
                        strTbl = "R32_YUKO_SOUKO_HIN"
                        strCd = "SOUKO_CD"
                        strTblNm = "有効在庫テーブル"
                    Case Else
                        Exit For
                End Select
                strSQL = ""
                ' The UPDLOCK select both locks the rows and shows whether any exist. Only an Ok
                ' result leads to the DELETE; Inv means there is nothing to remove.
                strSQL = "SELECT " & strCd & " FROM " & strTbl & " WITH (UPDLOCK) WHERE "
                strSQL = strSQL & " " & strCd & " = '" & EscapeSql(PI_DelCd) & "' AND "
                strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "
                ' The DataSet from the previous iteration is released before a new one is created.
                ' The last one is released in Finally.
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
                ds = New DataSet
                OutParam = Database.ExecuteAdapter(strSQL, ds, "")
                'データがある場合
                If OutParam = Com01Def.Com01Err.Ok Then
                    strSQL = ""
                    strSQL = "DELETE FROM " & strTbl & " WHERE "
                    strSQL = strSQL & " " & strCd & " = '" & EscapeSql(PI_DelCd) & "' AND "
                    strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(FK01.gstrKaiCd) & "' "

                    OutParam = Database.RunSql(strSQL, 0)
                    ' A failed delete returns -255 with the table's label, and FncDelete then
                    ' rolls back.
                    If OutParam < 0 Then
                        PO_ErrMsg = strTblNm & "からの削除に失敗しました(倉庫コード[" & PI_DelCd & "])"
                        GoTo INCH_END
                    End If
                ElseIf OutParam <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = strTblNm & "からの削除に失敗しました(倉庫コード[" & PI_DelCd & "])"
                    GoTo INCH_END
                End If
            Next

            FncDeleteOtherMst = 0
            Exit Function

        Catch ex As System.Exception
            '例外エラー
            Dim errobj As System.Exception = ex
            Dim fnm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = errobj.Message & vbCrLf & vbCrLf & fnm.GetMethod.ReflectedType.ToString & vbCrLf & fnm.GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch
            End Try
        End Try

INCH_END:
    End Function

End Class
