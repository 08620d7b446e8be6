' Finds every detail row, across seven document kinds, that refers to any of a given set of lot
' serial numbers, and opens a modal screen for that check. CheckRelayLotInfo builds one UNION ALL
' query over purchase, stock in/out, cutting, production, processing material, processing product
' and sales tables. It drops rows that belong to the caller's own document and returns the rest as
' a list of gtypeLotRelayInfo. ShowSansyo copies the request into the module field
' m_CheckLotRenban before creating FRM_FK29_LotCheck with no arguments. Both functions return 0 on
' success and -255 otherwise.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Collections.Generic
Imports System.Text
Imports MiteRio.FK01
Imports MiteRio.FK09Logic

Friend Module FK29LotCheck
    Private Const C_MODULE_NAME As String = "FK29LotCheck"


    ''' <summary>
    ''' Module-wide request shared with the lot check form; each ShowSansyo call overwrites it, so
    ''' only one request is held at a time.
    ''' </summary>
    Public m_CheckLotRenban As gtypeCheckLotInfo


    ''' <summary>
    ''' One result row; DEN_BNR_CD is reduced to a single-character category and DEN_BNR_NM holds
    ''' its display name, both set by the Select Case in CheckRelayLotInfo.
    ''' </summary>
    Public Structure gtypeLotRelayInfo
        Dim LOT_NO As String            'ロットNo
        Dim LOT_RENBAN As Integer       'ロット連番
        Dim DEN_BNR_CD As String        '伝票分類コード
        Dim DEN_BNR_NM As String        '伝票分類名
        Dim DEN_YMD As String           '伝票年月日
        Dim DEN_NO As String            '伝票No
        Dim LINE_NO As Integer          '行No
        Dim G_TANKA_KBN As String      '原単価区分
        Dim GENTANKA As Decimal         '現場単価
        Dim DATA_NO As Integer          'データNo
        Dim MEI_SEQ As Integer          '明細SEQ
        ''' <summary>
        ''' 配列初期化
        ''' </summary>
        Public Sub Initialize()
            Me.LOT_NO = ""                  'ロットNo
            Me.LOT_RENBAN = 0               'ロット連番
            Me.DEN_BNR_CD = ""              '伝票分類コード
            Me.DEN_BNR_NM = ""              '伝票分類名
            Me.DEN_YMD = ""                 '伝票年月日
            Me.DEN_NO = ""                  '伝票No
            Me.LINE_NO = 0                  '行No
            Me.G_TANKA_KBN = ""             '原単価区分
            Me.GENTANKA = 0.0               '現場単価
            Me.DATA_NO = 0                  'データNo
            Me.MEI_SEQ = 0                  '明細SEQ
        End Sub

    End Structure
    ''' <summary>
    ''' Check request: DEN_BNR_CD and DATA_NO identify the caller's own document, whose rows are
    ''' excluded, and CheckLotRenbanList holds the lot serials to search for.
    ''' </summary>
    Public Structure gtypeCheckLotInfo
        Dim DEN_BNR_CD As String        '伝票分類コード
        Dim DATA_NO As Integer          'データNo
        Dim DEN_NO As String            '伝票No
        Dim CheckLotRenbanList As List(Of Integer)          'チェック内容 LOT連番

        ''' <summary>
        ''' 配列初期化
        ''' </summary>
        Public Sub Initialize()
            DEN_BNR_CD = ""                     '伝票分類コード
            DATA_NO = 0                         'データNo
            DEN_NO = ""                         '伝票No
            ' The list must exist before CheckRelayLotInfo reads its Count; without Initialize it
            ' is Nothing and the call ends in the Catch block with -255.
            CheckLotRenbanList = New List(Of Integer)
            CheckLotRenbanList.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' Returns 0 with PO_LotRelayInfo filled, 0 with an empty list when no serials are given, 15 on
    ''' an Inv database error, or -255 with PO_ErrMsg set on any other failure.
    ''' </summary>
    Public Function CheckRelayLotInfo(PI_CheckLotRenban As gtypeCheckLotInfo, ByRef PO_LotRelayInfo As List(Of gtypeLotRelayInfo), ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless a success or Inv path overwrites it, so every early Exit Try without
        ' an assignment reports failure.
        Dim iRet As Integer = -255
        Dim cErr As Com01Def.Com01Err
        Dim sSQL As New StringBuilder
        Dim dsTmp As DataSet = Nothing
        Dim sbWhere As New System.Text.StringBuilder
        Dim tLot As New gtypeLotRelayInfo
        ' Doubling single quotes lets the company code sit inside a SQL string literal, since
        ' every value here is concatenated into the query text.
        Dim sKaiCd As String = Replace(gstrKaiCd, "'", "''")

        Try

            PO_ErrMsg = ""
            ' Clearing first means a failed or empty lookup never leaves earlier results in the
            ' caller's list. The list itself must not be Nothing.
            PO_LotRelayInfo.Clear()
            sbWhere.Length = 0
            Dim w_Renban As String = ""
            ' An empty list would produce "IN ()", which is not valid SQL, so the function returns
            ' success with no rows instead.
            If PI_CheckLotRenban.CheckLotRenbanList.Count = 0 Then
                iRet = 0
                Exit Try
            End If
            ' Joins the integer serials with commas, e.g. {12, 15, 20} gives "12,15,20"; integers
            ' need no quoting.
            For ii As Integer = 0 To PI_CheckLotRenban.CheckLotRenbanList.Count - 1
                If ii = 0 Then
                    w_Renban = PI_CheckLotRenban.CheckLotRenbanList.Item(ii)
                Else
                    w_Renban = w_Renban & "," & PI_CheckLotRenban.CheckLotRenbanList.Item(ii)
                End If
            Next
            ' This same condition, on lot serial and company, is appended as the WHERE clause of
            ' all seven branches, so each branch filters the same way.
            sbWhere.AppendLine(" BD.LOT_RENBAN IN (" & w_Renban & ") AND  ")
            sbWhere.AppendLine(" BD.KAISYA_CD ='" & sKaiCd & "' ")


            'ロット関連情報取得
            sSQL.Length = 0
            ' The union is wrapped as the derived table LOTRELAY so the own-document exclusion and
            ' the ORDER BY apply to the combined rows.
            sSQL.AppendLine(" SELECT  ")
            '-------------------------------------------------------------------
            sSQL.AppendLine(" * ")
            sSQL.AppendLine(" FROM ")
            sSQL.AppendLine(" ( ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 仕入SQL
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            ' SORT_KEY fixes the category order in the output: purchase 0, stock in/out 1, cutting
            ' 2, production 3, processing material 4, processing product 5, sales 6.
            sSQL.AppendLine(" 0 AS SORT_KEY, ")
            ' Each branch tags its rows with a literal category code. The processing branches use
            ' three-character codes (K66, K67), which the outer filter and the Select Case below
            ' both reduce to one category.
            sSQL.AppendLine(" '1' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.TANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D32_SIR_BD AS BD  ")
            sSQL.AppendLine(" INNER JOIN D31_SIR_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            ' The company condition sits in the join so only headers of the current company pair
            ' with the detail rows.
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)

            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 入出庫SQL
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 1 AS SORT_KEY, ")
            sSQL.AppendLine(" '7' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.TANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D42_NYUSYU_BD AS BD  ")
            sSQL.AppendLine(" INNER JOIN D41_NYUSYU_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)

            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 切断SQL
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 2 AS SORT_KEY, ")
            sSQL.AppendLine(" 'D' AS DEN_BNR_CD, ")
            ' Cutting has no header join, so the document number and date come from the D63_CUT
            ' row itself.
            sSQL.AppendLine(" BD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" BD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.GENTANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D63_CUT AS BD  ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)


            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 生産SQL
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 3 AS SORT_KEY, ")
            sSQL.AppendLine(" 'A' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            ' In a UNION the result column names come from the first SELECT, so these unaliased
            ' columns still arrive as G_TANKA_KBN, and the loop below reads them under that name.
            sSQL.AppendLine(" BD.Z_G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.Z_TANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D62_PRD_BD AS BD  ")
            sSQL.AppendLine(" INNER JOIN D61_PRD_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)

            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 加工SQL 材料
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 4 AS SORT_KEY, ")
            sSQL.AppendLine(" 'K66' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.GENTANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D66_KAKOU_ZI AS BD  ")
            sSQL.AppendLine(" INNER JOIN D65_KAKOU_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)
            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 加工SQL 製品
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 5 AS SORT_KEY, ")
            sSQL.AppendLine(" 'K67' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.GENTANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D67_KAKOU_BD AS BD  ")
            sSQL.AppendLine(" INNER JOIN D65_KAKOU_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)

            '-------------------------------------------------------------------
            sSQL.AppendLine(" UNION ALL ")
            '-------------------------------------------------------------------
            '------------------------------------------------------------
            ' 売上SQL
            '------------------------------------------------------------
            sSQL.AppendLine(" SELECT ")
            sSQL.AppendLine(" BD.KAISYA_CD, ")
            sSQL.AppendLine(" 6 AS SORT_KEY, ")
            sSQL.AppendLine(" '5' AS DEN_BNR_CD, ")
            sSQL.AppendLine(" HD.DEN_NO AS DEN_NO, ")
            sSQL.AppendLine(" HD.DEN_YMD AS DEN_YMD, ")
            sSQL.AppendLine(" BD.DATA_NO, ")
            sSQL.AppendLine(" BD.MEI_SEQ, ")
            sSQL.AppendLine(" BD.LINE_NO, ")
            sSQL.AppendLine(" BD.LOT_NO, ")
            sSQL.AppendLine(" BD.LOT_RENBAN, ")
            sSQL.AppendLine(" BD.G_TANKA_KBN, ")
            sSQL.AppendLine(" BD.GENTANKA AS GENTANKA ")
            sSQL.AppendLine(" FROM D12_URI_BD AS BD  ")
            sSQL.AppendLine(" INNER JOIN D11_URI_HD AS HD ON ")
            sSQL.AppendLine(" HD.DATA_NO = BD.DATA_NO AND  ")
            sSQL.AppendLine(" HD.KAISYA_CD ='" & sKaiCd & "' ")
            sSQL.AppendLine(" WHERE  ")
            sSQL.AppendLine(sbWhere.ToString)

            '-------------------------------------------------------------------
            sSQL.AppendLine(" ) AS LOTRELAY ")
            '-------------------------------------------------------------------
            sSQL.AppendLine(" WHERE ")
            ' Excludes the caller's own document by comparing only the first character of the
            ' category plus DATA_NO. For example, DEN_BNR_CD "K" and DATA_NO 100 drop K66 and K67
            ' rows with DATA_NO 100, but keep a sales row that also has DATA_NO 100.
            sSQL.AppendLine(" Not(SUBSTRING(LOTRELAY.DEN_BNR_CD,1,1) = '" & Replace(PI_CheckLotRenban.DEN_BNR_CD, "'", "''") & "' AND " & " LOTRELAY.DATA_NO = " & PI_CheckLotRenban.DATA_NO & ") AND ")
            sSQL.AppendLine(" LOTRELAY.KAISYA_CD = '" & sKaiCd & "'  ")
            '-------------------------------------------------------------------
            sSQL.AppendLine(" ORDER BY  ")
            ' Sorts by category first, then document, line, lot and serial, so the list reads in
            ' the fixed category order above.
            sSQL.AppendLine(" SORT_KEY, ")
            sSQL.AppendLine(" DEN_NO, ")
            sSQL.AppendLine(" LINE_NO, ")
            sSQL.AppendLine(" LOT_NO, ")
            sSQL.AppendLine(" LOT_RENBAN ")
            '-------------------------------------------------------------------

            dsTmp = New DataSet
            ' Runs the query through the shared main connection, filling dsTmp, and reports the
            ' outcome as a Com01Err code rather than by throwing.
            cErr = gcnnMain.ExecuteAdapter(sSQL.ToString, dsTmp, "")

            ' SQLエラー発生
            If cErr <> Com01Def.Com01Err.Ok Then
                ' Inv returns 15 with no message, leaving any reporting to the caller; every other
                ' error keeps -255 and sets a message.
                If cErr = Com01Def.Com01Err.Inv Then
                    iRet = 15
                    Exit Try
                End If

                PO_ErrMsg = "リレー済みLOT情報の取得に失敗しました"
                Exit Try

            End If

            '------------------------------------------------------------------------------------------------------------------------------------
            For ii As Integer = 0 To dsTmp.Tables(0).Rows.Count - 1
                ' tLot is reused for every row. Because it is a structure, Add stores a copy, so
                ' later assignments do not change rows already in the list.
                With dsTmp.Tables(0).Rows(ii)
                    ' With Option Strict Off these Object values convert implicitly. A DBNull in
                    ' any column raises an exception here, which the Catch turns into -255 with
                    ' the exception text.
                    tLot.LOT_NO = .Item("LOT_NO")
                    tLot.LOT_RENBAN = .Item("LOT_RENBAN")
                    tLot.DEN_BNR_CD = .Item("DEN_BNR_CD")
                    ' Normalizes the category. Case Else covers the K66 and K67 processing codes,
                    ' mapping both to "K", the same single character the SQL exclusion compares.
                    Select Case CStr(.Item("DEN_BNR_CD"))
                        Case "1"
                            tLot.DEN_BNR_NM = "仕入"
                            tLot.DEN_BNR_CD = "1"
                        Case "7"
                            tLot.DEN_BNR_NM = "入出庫"
                            tLot.DEN_BNR_CD = "7"
                        Case "D"
                            tLot.DEN_BNR_NM = "切断"
                            tLot.DEN_BNR_CD = "D"
                        Case "A"
                            tLot.DEN_BNR_NM = "生産"
                            tLot.DEN_BNR_CD = "A"
                        Case "5"
                            tLot.DEN_BNR_NM = "売上"
                            tLot.DEN_BNR_CD = "5"
                        Case Else
                            tLot.DEN_BNR_NM = "加工"
                            tLot.DEN_BNR_CD = "K"
                    End Select
                    tLot.DEN_YMD = .Item("DEN_YMD")
                    tLot.DEN_NO = .Item("DEN_NO")
                    tLot.LINE_NO = .Item("LINE_NO")
                    tLot.G_TANKA_KBN = .Item("G_TANKA_KBN")
                    tLot.GENTANKA = .Item("GENTANKA")
                    tLot.DATA_NO = .Item("DATA_NO")
                    tLot.MEI_SEQ = .Item("MEI_SEQ")
                    PO_LotRelayInfo.Add(tLot)
                End With
            Next

            ' Reached only after every row is copied, so a partial list from a mid-loop exception
            ' is returned with -255.
            iRet = 0

        Catch ex As Exception
            ' Frame 0 is this function, so the message names the module type and this method after
            ' the exception text.
            Dim swMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + swMethod.GetMethod().ReflectedType.ToString + vbCrLf + swMethod.GetMethod().Name

        Finally
            Try
                ' Disposal runs on every path, including early exits, and any error during
                ' disposal is ignored so it cannot replace the return code.
                If dsTmp IsNot Nothing Then
                    dsTmp.Dispose()
                    dsTmp = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return iRet

    End Function


    ''' <summary>
    ''' ロットリレー確認画面の表示
    ''' </summary>
    ''' <param name="PI_OwnerForm">親フォーム</param>
    ''' <param name="PI_CheckLotRenban">チェック内容</param>
    ''' <returns>0:正常終了</returns>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, PI_CheckLotRenban As gtypeCheckLotInfo) As Integer
        ' Stores the request in m_CheckLotRenban, then shows FRM_FK29_LotCheck modally over
        ' PI_OwnerForm. Returns 0 once the dialog closes, and -255 if the form aborts or an
        ' exception occurs.
        Dim iRet As Integer = -255
        Dim sErrMsg As String = ""
        Dim frmSansyo As FRM_FK29_LotCheck = Nothing

        Try

            ' The assignment on the next line replaces every field, including the list reference,
            ' so the caller's CheckLotRenbanList and the module field point to the same list.
            m_CheckLotRenban.Initialize()
            m_CheckLotRenban = PI_CheckLotRenban

            'ロットチェックフォームを開く
            frmSansyo = New FRM_FK29_LotCheck()
            ' Checked right after construction: if the form sets Abort while starting up, no
            ' dialog is shown and -255 is returned with no message.
            If frmSansyo.DialogResult = DialogResult.Abort Then
                Exit Try
            End If
            ' Blocks until the user closes the form; m_CheckLotRenban must not change in the
            ' meantime, since the form is open while it holds the request.
            frmSansyo.ShowDialog(PI_OwnerForm)

            ' Setting the variable to Nothing after disposal stops the Finally block from
            ' disposing it a second time.
            frmSansyo.Dispose()
            frmSansyo = Nothing

            iRet = 0

            Exit Try

        Catch ex As Exception
            Dim swMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            sErrMsg = ex.Message + vbCrLf + vbCrLf + swMethod.GetMethod().ReflectedType.ToString + vbCrLf + swMethod.GetMethod().Name
        Finally
            If frmSansyo IsNot Nothing Then
                Try
                    frmSansyo.Dispose()
                    frmSansyo = Nothing
                Catch ex As Exception
                End Try
            End If
            ' Unlike CheckRelayLotInfo, errors here are shown to the user directly, with the
            ' module name as caption, and the caller only sees -255.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' Zero only if ShowDialog returned normally.
        Return iRet
    End Function

End Module
