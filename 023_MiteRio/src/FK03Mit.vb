' Opens a modal quotation lookup form and returns the rows picked in it, and reads quotation
' headers from the live table and its log table into gtypFK03Mit structures. ShowSansyo builds the
' form once and keeps it in m_SansyoForm across calls, resets the shared m_SansyoInfo before each
' showing and reads the selection back from it after the dialog returns; EndSansyo closes and
' forgets the form. GetOneDenpyoWithLog and GetDenpyoLstWithLog both run the query built by
' MakeSqlRead and hand each result row to SetToStruct. The three functions return 0 on success and
' a non-zero code otherwise, with message text either passed back to the caller or shown.
Option Strict On
Option Explicit On

Imports System.Text

Public Module FK03Mit
#Region "定数"
    ''' <summary>
    ''' Used as the caption of the error message box in ShowSansyo.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Mit"
#End Region

#Region "参照共通"
#Region "参照用パブリック変数"
    ''' <summary>
    ''' Kept between calls of ShowSansyo so the same form instance is reused; it is set back to
    ''' Nothing only when a showing fails or EndSansyo runs.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_MIT
    ''' <summary>
    ''' Reset by ShowSansyo before each showing and read after the dialog closes: IsSelected decides
    ''' the return code and SelLst becomes the caller's list. Because it is a structure held in a
    ''' module field, Initialize and any direct member assignment change it in place.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03MitInfo
#End Region

#Region "参照用列挙体"
    Public Enum genmFK03MitInitialCond_LogData
        OutOfUse = 0    '対象フォームはログテーブル対応外
        Include = 1     '対象フォームはログアーカイブデータを含む
        Declude = 2     '対象フォームはログアーカイブデータを含まない
    End Enum

    ''' <summary>
    ''' Bit flags: Any is 1 Or 2 Or 4, so a value such as Kari Or Mit = 3 picks two states; Lock at
    ''' &amp;H80 lies outside Any and is not included in it.
    ''' </summary>
    Public Enum genmFK03MitStateBit
        Kari = 1                         '仮見積/下書
        Mit = 2                          '見積/作成中請求
        Sit = 4                          '作成中請求
        Any = 7                          '全て
        Lock = &H80
    End Enum

    ''' <summary>
    ''' Bit flags like the state bits above: Any = 31 is the sum of the five states from Save = 1 to
    ''' ApproveEnd = &amp;H10, and Lock at &amp;H80 sits outside that range.
    ''' </summary>
    Public Enum genmFK03MitApprovalStateBit
        Save = 1
        Request = 2
        Back = 4
        ApproveFirst = 8
        ApproveEnd = &H10
        Any = 31                         '全て
        Lock = &H80
    End Enum

    '20170629 chg start 納品請求対応 
    Public Enum genmFK03InitialCond_JyuRelayFl
        Nasi = 0                         'No
        Ari = 1                          'Yes
        ''' <summary>
        ''' Any is -1 rather than a bit combination, so this value is a single choice, not a mask.
        ''' </summary>
        Any = -1                         '全て
    End Enum
    '20170629 chg end
#End Region

#Region "参照用構造体"
    ''' <summary>
    ''' Carries ShowSansyo's optional arguments into the form constructor; the two state fields are
    ''' Integer so that a combined bit mask fits.
    ''' </summary>
    Public Structure gtypFK03MitInitialCond
        Dim Default_MitState As Integer                 '見積状態
        Dim Default_JyuRelayFl As genmFK03InitialCond_JyuRelayFl        '受領書発行初期条件
        Dim CanMultiSelect As Boolean
        Dim CanUseDenpyoHyouji As Boolean               '伝票表示
        Dim Default_LogData As genmFK03MitInitialCond_LogData
        Dim Default_ApprovalState As Integer            '承認状態
    End Structure
    Public Structure gtypFK03MitInfo
        Dim SelLst As List(Of gtypFK03Mit)
        Dim IsSelected As Boolean           '選択された
        Dim LetFormClose As Boolean              'フォームクローズする
        ''' <summary>
        ''' Gives SelLst a new list rather than emptying the old one, so a list handed to an earlier
        ''' caller is not emptied here.
        ''' </summary>
        Public Sub Initialize()
            SelLst = New List(Of gtypFK03Mit)
            SelLst.Clear()
            Me.IsSelected = False
            Me.LetFormClose = False
        End Sub
    End Structure

    ' 見積ヘッダー、ログ情報用構造体
    Public Structure gtypFK03Mit
        Dim KAISYA_CD As String                 'Size=2
        ''' <summary>
        ''' A filter on this number may match both a live row and log rows, since the query unions
        ''' both tables.
        ''' </summary>
        Dim MDATA_NO As Integer
        Dim MIT_NO As String                     'Size=08
        Dim DEN_YMD As String                    'Size=10
        Dim TOKSK_CD As String                   'Size=07
        Dim TOKSK_NM1 As String                  'Size=40
        Dim TOKSK_NM2 As String                  'Size=40
        Dim GOTANTOU As String                   'Size=40
        '20170711 add start
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl
        '20170711 add end
        Dim TAN_CD As String                     'Size=05
        Dim BUKA_CD As String                    'Size=03
        Dim JIGYOU_CD As String                  'Size=07
        Dim KENMEI As String                     'Size=44
        Dim NOUNYU_CD As String                  'Size=07
        Dim NOUNYU_NM1 As String                 'Size=40
        Dim NOUNYU_NM2 As String                 'Size=40
        Dim POST_NO As String                    'Size=08
        Dim ADR1 As String                       'Size=40
        Dim ADR2 As String                       'Size=40
        Dim TELNO As String                      'Size=15
        Dim MIT_STATE As FKDef.genmMitState
        Dim JYU_KAKUDO As String                 'Size=05
        Dim JYU_RELAY_FL As FKDef.genmJyuRelayFl
        Dim TEKI_CD As String                    'Size=02
        Dim TEKI_NM1 As String                   'Size=42
        Dim TEKI_NM2 As String                   'Size=40
        Dim MEMO As String                       'TEXT
        Dim CHECK_FL As Integer
        Dim DENHA_FL As Integer
        ''' <summary>
        ''' TRK_YMD, MNT_YMD and CHG_YMD hold dates as text in the form yyyy/MM/dd HH:mm:ss, as
        ''' written by SetToStruct.
        ''' </summary>
        Dim TRK_YMD As String                    'DATETIME
        Dim MNT_YMD As String                    'DATETIME
        Dim CHG_YMD As String                    'DATETIME
        Dim INPMAN As String                      'VARCHAR(30)
        Dim CNTER As Integer
        ''' <summary>
        ''' 0 for rows from the live header table; for log rows it is the log table's own value,
        ''' which the query limits to 4.
        ''' </summary>
        Dim LOG_FL As FKDef.genmLogKbn
        '20210816 add start
        Dim TOKSK_RM As String
        Dim TAN_RM As String
        Dim JIGYOU_RM As String
        '20210816 add end

        Public Sub Initialize()
            ' Strings start as empty rather than Nothing, so string methods can be called on a
            ' freshly initialized value.
            KAISYA_CD = ""
            MDATA_NO = 0
            MIT_NO = ""
            DEN_YMD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GOTANTOU = ""
            '20170711 chg start
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            '20170711 chg end
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            MIT_STATE = FKDef.genmMitState.Mitumori
            JYU_KAKUDO = ""
            JYU_RELAY_FL = FKDef.genmJyuRelayFl.Nasi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            MEMO = ""
            CHECK_FL = 0
            DENHA_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            LOG_FL = CType(0, FKDef.genmLogKbn)
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
        End Sub
    End Structure

#End Region

#Region "参照用関数"
    ''' <summary>
    ''' Returns 0 when a selection was made, 100 when the dialog closed without one, and -255 when
    ''' the form reports Abort on construction or an exception occurs. The initial-condition
    ''' arguments take effect only when the form is created; while m_SansyoForm is kept from an
    ''' earlier call, they are ignored.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form _
               , ByRef PO_SelLst As List(Of gtypFK03Mit) _
               , Optional PI_InitialCond_MitState As genmFK03MitStateBit = genmFK03MitStateBit.Any _
               , Optional PI_InitialCond_JyuRelayFl As genmFK03InitialCond_JyuRelayFl = genmFK03InitialCond_JyuRelayFl.Any _
               , Optional PI_CanMultiSelect As Boolean = False _
               , Optional PI_CanUseDenpyoHyouji As Boolean = False _
               , Optional PI_InitialCond_LogData As genmFK03MitInitialCond_LogData = genmFK03MitInitialCond_LogData.OutOfUse _
               , Optional PI_InitialCond_Approval As genmFK03MitApprovalStateBit = genmFK03MitApprovalStateBit.Any _
               ) As Integer
        Dim ERR_STR As String = ""
        Dim intRtn As Integer = -255

        Try
            ERR_STR = ""
            ' PO_SelLst must not be Nothing: Clear on Nothing throws, which ends in the Catch with
            ' -255.
            PO_SelLst.Clear()

            '参照情報の初期化
            m_SansyoInfo.Initialize()

            'フォームのインスタンスが無ければ生成する
            If m_SansyoForm Is Nothing Then
                Dim gtypInitInfo As gtypFK03MitInitialCond
                With gtypInitInfo
                    .Default_MitState = PI_InitialCond_MitState
                    .Default_JyuRelayFl = PI_InitialCond_JyuRelayFl
                    .CanMultiSelect = PI_CanMultiSelect
                    .CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                    .Default_LogData = PI_InitialCond_LogData
                    .Default_ApprovalState = PI_InitialCond_Approval
                End With

                ' A DialogResult of Abort right after construction means the form is not shown;
                ' the code leaves the Try with -255 and Finally disposes the form.
                m_SansyoForm = New FRM_FK03_MIT(gtypInitInfo)
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If

            'フォームの表示
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            '選択データのセット
            If m_SansyoInfo.IsSelected Then
                ' PO_SelLst now refers to the same list object as m_SansyoInfo.SelLst; the next
                ' ShowSansyo gives m_SansyoInfo a new list, but first clears whatever list the
                ' caller passes in.
                PO_SelLst = m_SansyoInfo.SelLst
                intRtn = 0
            Else
                'キャンセル
                intRtn = 100
            End If
        Catch ex As Exception
            ' Frame 0 is this method's own frame, so the message names this module and ShowSansyo.
            Dim st As New StackTrace()
            ERR_STR = ex.Message & vbCrLf & vbCrLf & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                      st.GetFrame(0).GetMethod.Name
        Finally
            '参照を中止した場合は、
            If intRtn < 0 Then
                ' Only failures (-255) drop the form; after a selection or a cancel it is kept for
                ' the next call. Errors from Dispose, for example when the form was never created,
                ' are ignored.
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                End Try
            End If

            ' The message box is shown only after the form has been dropped, and only when an
            ' exception was caught.
            If ERR_STR <> "" Then
                MessageBox.Show(ERR_STR, C_MODULE_NAME, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        ' Reached on every path, including the Exit Try branch, so -255 is returned whenever no
        ' other code was set.
        Return intRtn
    End Function
    ''' <summary>
    ''' LetFormClose is set before Close so it is already true while the form handles the close;
    ''' clearing m_SansyoForm makes the next ShowSansyo build a new form with its own initial
    ''' conditions.
    ''' </summary>
    Public Sub EndSansyo()
        Try
            If m_SansyoForm Is Nothing = False Then
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads by data number alone from both live and log tables and keeps only the first row, which
    ''' the query's ordering makes the most recently maintained one. Returns 0 on success, 15 when
    ''' ExecuteAdapter reports Inv, and -255 on any other failure, including no matching row, where
    ''' Rows(0) throws and the message comes back in PO_ErrMsg. PI_DataNo = 0 drops the number
    ''' filter, so the first row of the company's whole list is taken.
    ''' </summary>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer _
                           , ByRef PO_Struct As gtypFK03Mit _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer
        Dim intRtn As Integer = -255
        Dim rtn As Com01Def.Com01Err

        Dim strSql As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '伝票情報取得
            strSql = MakeSqlRead(PI_DataNo, "")

            ds = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSql, ds, "")
            ' Inv returns 15 with no message; any other non-Ok result keeps -255 and sets a
            ' message.
            Select Case rtn
                Case Com01Def.Com01Err.Ok      ' 成功
                Case Com01Def.Com01Err.Inv      ' 無効操作
                    intRtn = 15
                    Exit Try
                Case Else                       ' 失敗
                    PO_ErrMsg = "見積データ、見積履歴データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Any further rows for the same number are left unread.
            SetToStruct(ds.Tables(0).Rows(0), PO_Struct)

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                      st.GetFrame(0).GetMethod.Name
        Finally
            ' The dataset is disposed on every path, including the early exits and exceptions;
            ' errors from Dispose are ignored.
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Returns every live and log header row for one quotation number, newest slip date first. An
    ''' empty PI_MitNo drops that filter and lists all headers of the company. A Nothing list is
    ''' refused with a message and -255, and an empty result gives an empty list and 0. The other
    ''' codes are as in GetOneDenpyoWithLog.
    ''' </summary>
    Public Function GetDenpyoLstWithLog(ByVal PI_MitNo As String _
                           , ByRef PO_DataList As List(Of gtypFK03Mit) _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer
        Dim intRtn As Integer = -255
        Dim rtn As Com01Def.Com01Err

        Dim strSql As String
        Dim ds As DataSet = Nothing

        Dim udtFK03Mit As gtypFK03Mit = Nothing
        Dim dtMain As DataTable
        Dim intWTuki As Integer

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing = True Then
                PO_ErrMsg = "見積データを設定するリストがNothingです"
                Exit Try
            Else
                ' The list is cleared before the read, so if a row fails to convert it keeps only
                ' the rows added before the error.
                PO_DataList.Clear()
            End If

            '伝票情報取得
            strSql = MakeSqlRead(0, PI_MitNo)

            ds = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSql, ds, "")
            Select Case rtn
                Case Com01Def.Com01Err.Ok      ' 成功
                Case Com01Def.Com01Err.Inv      ' 無効操作
                    intRtn = 15
                    Exit Try
                Case Else                       ' 失敗
                    PO_ErrMsg = "見積データ、見積履歴データの読み込みに失敗しました。"
                    Exit Try
            End Select

            dtMain = ds.Tables(0)

            With dtMain
                For intWTuki = 0 To .Rows.Count - 1
                    ' udtFK03Mit is a structure, so Add stores a copy. SetToStruct re-initializes it
                    ' for each row, so no field carries over from the previous row.
                    SetToStruct(dtMain.Rows(intWTuki), udtFK03Mit)
                    PO_DataList.Add(udtFK03Mit)
                Next
            End With

            dtMain = Nothing

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                      st.GetFrame(0).GetMethod.Name
        Finally
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Builds one query that unions rows of D01_MIT_HD with rows of DR01_MIT_HD_LOG whose LOG_FL is
    ''' 4, both limited to the company in FK01.gstrKaiCd. The two SELECT lists must keep the same
    ''' columns in the same order for UNION ALL, and SetToStruct reads the result by these column
    ''' names. PI_DataNo = 0 and an empty PI_MitNo each mean no filter on that column.
    ''' </summary>
    Private Function MakeSqlRead(ByVal PI_DataNo As Integer, ByVal PI_MitNo As String) As String
        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" MHA.* ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" (")

        strSQL.AppendLine("(")

        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" MH.KAISYA_CD, ")
        strSQL.AppendLine(" MH.MDATA_NO, ")
        strSQL.AppendLine(" MH.MIT_NO, ")
        strSQL.AppendLine(" MH.DEN_YMD, ")
        strSQL.AppendLine(" MH.TOKSK_CD, ")
        strSQL.AppendLine(" MH.TOKSK_NM1, ")
        strSQL.AppendLine(" MH.TOKSK_NM2, ")
        strSQL.AppendLine(" MH.GOTANTOU, ")
        strSQL.AppendLine(" MH.TAX_PROC_FL, ")
        strSQL.AppendLine(" MH.TAN_CD, ")
        strSQL.AppendLine(" MH.BUKA_CD, ")
        strSQL.AppendLine(" MH.JIGYOU_CD, ")
        strSQL.AppendLine(" MH.KENMEI, ")
        strSQL.AppendLine(" MH.NOUNYU_CD, ")
        strSQL.AppendLine(" MH.NOUNYU_NM1, ")
        strSQL.AppendLine(" MH.NOUNYU_NM2, ")
        strSQL.AppendLine(" MH.POST_NO, ")
        strSQL.AppendLine(" MH.ADR1, ")
        strSQL.AppendLine(" MH.ADR2, ")
        strSQL.AppendLine(" MH.TELNO, ")
        strSQL.AppendLine(" MH.MIT_STATE, ")
        strSQL.AppendLine(" MH.JYU_KAKUDO, ")
        strSQL.AppendLine(" MH.JYU_RELAY_FL, ")
        strSQL.AppendLine(" MH.TEKI_CD, ")
        strSQL.AppendLine(" MH.TEKI_NM1, ")
        strSQL.AppendLine(" MH.TEKI_NM2, ")
        strSQL.AppendLine(" MH.MEMO, ")
        strSQL.AppendLine(" MH.CHECK_FL, ")
        strSQL.AppendLine(" MH.DENHA_FL, ")
        strSQL.AppendLine(" MH.TRK_YMD, ")
        strSQL.AppendLine(" MH.MNT_YMD, ")
        strSQL.AppendLine(" MH.CHG_YMD, ")
        strSQL.AppendLine(" MH.INPMAN, ")
        strSQL.AppendLine(" MH.CNTER, ")
        ' Live rows carry a fixed LOG_FL of 0 so they can be told apart from log rows in the
        ' combined result.
        strSQL.AppendLine(" 0 AS LOG_FL, ")
        ' The master tables are left-joined and wrapped in ISNULL, so a header whose code has no
        ' master row still appears, with an empty name instead of DBNull, which CStr in
        ' SetToStruct cannot convert.
        strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D01_MIT_HD AS MH ")
        strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine("  (MH.KAISYA_CD = TK.KAISYA_CD AND ")
        strSQL.AppendLine("   MH.TOKSK_CD = TK.TOKSK_CD) ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        strSQL.AppendLine("  (MH.KAISYA_CD = TN.KAISYA_CD AND ")
        strSQL.AppendLine("   MH.TAN_CD = TN.TAN_CD) ")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine("  (MH.KAISYA_CD = JG.KAISYA_CD AND ")
        strSQL.AppendLine("   MH.JIGYOU_CD = JG.JIGYOU_CD) ")

        strSQL.AppendLine("WHERE ")
        ' Each optional condition ends with AND and the company condition always comes last, so
        ' the WHERE clause is complete for any mix of filters; for example, PI_DataNo = 120 with
        ' no number gives MH.MDATA_NO = 120 AND MH.KAISYA_CD = followed by the company code.
        If PI_DataNo <> 0 Then
            strSQL.AppendLine(" MH.MDATA_NO = " & PI_DataNo & " AND ")
        End If
        If PI_MitNo <> "" Then
            ' The number is trimmed and left-padded with spaces to 9 characters, so "1234" is
            ' compared as five spaces followed by 1234.
            strSQL.AppendLine(" MH.MIT_NO = '" & Com06_ForSql(PI_MitNo.Trim.PadLeft(9), False) & "' AND ")
        End If

        strSQL.AppendLine(" MH.KAISYA_CD = '" & Com06_ForSql(FK01.gstrKaiCd, False) & "' ")

        strSQL.AppendLine(")")
        strSQL.AppendLine(" UNION ALL ")
        strSQL.AppendLine("(")

        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" MHL.KAISYA_CD, ")
        strSQL.AppendLine(" MHL.MDATA_NO, ")
        strSQL.AppendLine(" MHL.MIT_NO, ")
        strSQL.AppendLine(" MHL.DEN_YMD, ")
        strSQL.AppendLine(" MHL.TOKSK_CD, ")
        strSQL.AppendLine(" MHL.TOKSK_NM1, ")
        strSQL.AppendLine(" MHL.TOKSK_NM2, ")
        strSQL.AppendLine(" MHL.GOTANTOU, ")
        strSQL.AppendLine(" MHL.TAX_PROC_FL, ")
        strSQL.AppendLine(" MHL.TAN_CD, ")
        strSQL.AppendLine(" MHL.BUKA_CD, ")
        strSQL.AppendLine(" MHL.JIGYOU_CD, ")
        strSQL.AppendLine(" MHL.KENMEI, ")
        strSQL.AppendLine(" MHL.NOUNYU_CD, ")
        strSQL.AppendLine(" MHL.NOUNYU_NM1, ")
        strSQL.AppendLine(" MHL.NOUNYU_NM2, ")
        strSQL.AppendLine(" MHL.POST_NO, ")
        strSQL.AppendLine(" MHL.ADR1, ")
        strSQL.AppendLine(" MHL.ADR2, ")
        strSQL.AppendLine(" MHL.TELNO, ")
        strSQL.AppendLine(" MHL.MIT_STATE, ")
        strSQL.AppendLine(" MHL.JYU_KAKUDO, ")
        strSQL.AppendLine(" MHL.JYU_RELAY_FL, ")
        strSQL.AppendLine(" MHL.TEKI_CD, ")
        strSQL.AppendLine(" MHL.TEKI_NM1, ")
        strSQL.AppendLine(" MHL.TEKI_NM2, ")
        strSQL.AppendLine(" MHL.MEMO, ")
        strSQL.AppendLine(" MHL.CHECK_FL, ")
        strSQL.AppendLine(" MHL.DENHA_FL, ")
        strSQL.AppendLine(" MHL.TRK_YMD, ")
        strSQL.AppendLine(" MHL.MNT_YMD, ")
        strSQL.AppendLine(" MHL.CHG_YMD, ")
        strSQL.AppendLine(" MHL.INPMAN, ")
        strSQL.AppendLine(" MHL.CNTER, ")
        strSQL.AppendLine(" MHL.LOG_FL, ")
        strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" DR01_MIT_HD_LOG AS MHL ")
        strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine("  (MHL.KAISYA_CD = TK.KAISYA_CD AND ")
        strSQL.AppendLine("   MHL.TOKSK_CD = TK.TOKSK_CD) ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        strSQL.AppendLine("  (MHL.KAISYA_CD = TN.KAISYA_CD AND ")
        strSQL.AppendLine("   MHL.TAN_CD = TN.TAN_CD) ")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine("  (MHL.KAISYA_CD = JG.KAISYA_CD AND ")
        strSQL.AppendLine("   MHL.JIGYOU_CD = JG.JIGYOU_CD) ")

        strSQL.AppendLine("WHERE ")
        ' The same filters as the live half, so both halves select the same quotation.
        If PI_DataNo <> 0 Then
            strSQL.AppendLine(" MHL.MDATA_NO = " & PI_DataNo & " AND ")
        End If
        If PI_MitNo <> "" Then
            strSQL.AppendLine(" MHL.MIT_NO = '" & Com06_ForSql(PI_MitNo.Trim.PadLeft(9), False) & "' AND ")
        End If
        ' Only log rows with LOG_FL 4 are included; log rows with other values never reach the
        ' result.
        strSQL.AppendLine(" MHL.LOG_FL = " & 4 & " AND ")
        strSQL.AppendLine(" MHL.KAISYA_CD = '" & Com06_ForSql(FK01.gstrKaiCd, False) & "' ")

        strSQL.AppendLine(")")

        ' The union is wrapped as the derived table MHA so that ORDER BY applies to the combined
        ' rows rather than to one half.
        strSQL.AppendLine(" ) AS MHA ")

        strSQL.AppendLine("ORDER BY ")
        ' Rows from both tables are interleaved: newest slip date first, then the highest data
        ' number, then the latest maintenance time. A read of one data number puts the last
        ' update first; GetOneDenpyoWithLog takes the first row.
        If PI_DataNo <> 0 Then
            strSQL.AppendLine(" MHA.MNT_YMD DESC, MHA.DEN_YMD DESC, MHA.MDATA_NO DESC ")
        Else
            strSQL.AppendLine(" MHA.DEN_YMD DESC, MHA.MDATA_NO DESC, MHA.MNT_YMD DESC ")
        End If
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Initializes the structure first, then fills every field from the row by column name,
    ''' trimming strings. A missing column, a DBNull in a converted column or a value that CInt or
    ''' CDate cannot take throws, and the exception goes to the caller; both readers here catch it
    ''' and return the message in PO_ErrMsg.
    ''' </summary>
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As FK03Mit.gtypFK03Mit)
        PO_Struct.Initialize()

        With PO_Struct
            .KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
            .MDATA_NO = CInt(PI_dr("MDATA_NO"))
            .MIT_NO = CStr(PI_dr("MIT_NO")).Trim
            .DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
            .TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
            .TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
            .TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
            .GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
            ' The enum casts take the stored number as is; a value with no named member still
            ' converts without error.
            .TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), FKDef.genmTaxProcFl)
            .TAN_CD = CStr(PI_dr("TAN_CD")).Trim
            .BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
            .JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
            .KENMEI = CStr(PI_dr("KENMEI")).Trim
            .NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim
            .NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim
            .NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim
            .POST_NO = CStr(PI_dr("POST_NO")).Trim
            .ADR1 = CStr(PI_dr("ADR1")).Trim
            .ADR2 = CStr(PI_dr("ADR2")).Trim
            .TELNO = CStr(PI_dr("TELNO")).Trim
            .MIT_STATE = CType(PI_dr("MIT_STATE"), FKDef.genmMitState)
            .JYU_KAKUDO = CStr(PI_dr("JYU_KAKUDO")).Trim
            .JYU_RELAY_FL = CType(PI_dr("JYU_RELAY_FL"), FKDef.genmJyuRelayFl)
            .TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
            .TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
            .TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
            .MEMO = CStr(PI_dr("MEMO")).Trim
            .CHECK_FL = CInt(PI_dr("CHECK_FL"))
            .DENHA_FL = CInt(PI_dr("DENHA_FL"))
            ' InvariantInfo keeps the "/" and ":" separators fixed whatever the machine's culture;
            ' month, day, hour, minute and second are zero-padded to two digits, and the hour uses
            ' a 24-hour clock.
            .TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CStr(PI_dr("INPMAN")).Trim
            .CNTER = CInt(PI_dr("CNTER"))
            ' 0 for live rows and 4 for log rows, as set by MakeSqlRead.
            .LOG_FL = CType(PI_dr("LOG_FL"), FKDef.genmLogKbn)
            ' These three columns are never DBNull, because the query wraps them in ISNULL.
            .TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
            .TAN_RM = CStr(PI_dr("TAN_RM")).Trim
            .JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        End With
    End Sub
#End Region
#End Region
End Module
