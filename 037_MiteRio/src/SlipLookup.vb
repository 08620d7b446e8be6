' Lets a caller open a modal search form over warehouse in/out slip headers and collect the
' records the user picked, and loads those headers by data number or slip number straight from the
' database. ShowSansyo keeps one form instance and the shared m_SansyoInfo in module fields: it
' resets m_SansyoInfo, shows the form, and then reads IsSelected and SelectedRecords back from it.
' EndSansyo tears the form down so the next ShowSansyo builds a fresh one. GetOneDenpyoWithLog and
' GetDenpyoLstWithLog both run the query from MakeSqlRead, which merges current and history rows,
' and map each row through SetToStruct.
Option Strict On
Option Explicit On

Public Module SlipLookup

  '------------------------------------------------------------------------------------------------------------------------------------
  Private Const C_MODULE_NAME As String = "FK03Nsk"   '自分のクラス名を入れる
  '------------------------------------------------------------------------------------------------------------------------------------

  '入出庫データ参照の入出庫データの構造体
  Public Structure SlipRecord
    ''' <summary>
    ''' One slip header row as returned by MakeSqlRead, either a current row or a history row, plus
    ''' the joined master names; SetToStruct fills every field.
    ''' </summary>
    Dim CompanyCode As String                  '会社コード
    Dim DATA_NO As Integer                     'データ№
    Dim SETL_YMD As String                     '決済日
    Dim MON_SIMYMD As String                   '月末処理日付
    Dim SlipDate As String                     '伝票日付
    Dim SlipNo As Integer                      '伝票№
    Dim DENKU_CD As String                     '伝票区分コード
    Dim InWarehouseCode As String              '入出庫・受入倉庫コード
    Dim SYUSOUKO_CD As String                  '入出庫・出荷倉庫コード
    Dim TAN_CD As String                       '担当者コード
    Dim BUKA_CD As String                      '部課コード
    Dim OfficeCode As String                   '事業所コード
    Dim TEKI_CD As String                      '摘要コード
    Dim TEKI_NM1 As String                     '摘要名１
    Dim TEKI_NM2 As String                     '摘要名２
    Dim CHECK_FL As Integer                    'チェック戻りフラグ
    Dim DENH_FL As Integer                     '伝票計上フラグ
    Dim RegisteredDate As String               '登録日
    Dim UpdatedDate As String                  '修正日
    Dim ChangedDate As String                  '変更日
    Dim INPMAN As String                       '入力担当者
    Dim CNTER As Integer                       'カウンター

    ''' <summary>
    ''' Set from the LOG_FL column, which MakeSqlRead fixes to 0 for current rows and to 4 for
    ''' history rows.
    ''' </summary>
    Dim LOG_FL As FKDef.genmLogKbn       'ログフラグ（履歴用）　4=履歴

    ''' <summary>
    ''' The fields from here down come from LEFT JOINed master tables and are blank, not missing,
    ''' when no master row matches.
    ''' </summary>
    Dim DENKU_RM As String                     '伝票区分名
    Dim InWarehouseName As String              '入出庫・受入倉庫名
    Dim InWarehouseOfficeCode As String        '入出庫・受入倉庫事業所コード
    Dim SYUSOUKO_RM As String                  '入出庫・出荷倉庫名
    Dim SYUSOUKO_JIGYOU_CD As String           '入出庫・出荷倉庫事業所コード
    Dim TAN_RM As String                       '担当者名
    Dim OfficeName As String                   '事業所名

    ''' <summary>
    ''' SetToStruct calls this first, so a reused structure keeps nothing from the previous row.
    ''' </summary>
    Public Sub Initialize()
      CompanyCode = ""
      DATA_NO = 0
      SETL_YMD = ""
      MON_SIMYMD = ""
      SlipDate = ""
      SlipNo = 0
      DENKU_CD = ""
      InWarehouseCode = ""
      SYUSOUKO_CD = ""
      TAN_CD = ""
      BUKA_CD = ""
      OfficeCode = ""
      TEKI_CD = ""
      TEKI_NM1 = ""
      TEKI_NM2 = ""
      CHECK_FL = 0
      DENH_FL = 0
      RegisteredDate = ""
      UpdatedDate = ""
      ChangedDate = ""
      INPMAN = ""
      ' Starts at -1 rather than 0, so a record never filled from a row can be told apart from one
      ' read with a counter of 0.
      CNTER = -1

      LOG_FL = CType(0, FKDef.genmLogKbn)

      DENKU_RM = ""
      InWarehouseName = ""
      InWarehouseOfficeCode = ""
      SYUSOUKO_RM = ""
      SYUSOUKO_JIGYOU_CD = ""
      TAN_RM = ""
      OfficeName = ""
    End Sub
  End Structure

  ''' <summary>
  ''' State shared between this module and the search form for one ShowSansyo call; ShowSansyo
  ''' resets it before showing the dialog and reads it after the dialog returns.
  ''' </summary>
  Public Structure gtypFK03NskInfo
    Public SelectedRecords As List(Of SlipRecord)  '入出庫データの構造体
    Public IsSelected As Boolean
    Public LetFormClose As Boolean               'フォームを閉じる場合TRUE(他のフォームから閉じる時用)

    Public Sub Initialize()
      ' Creates a new list instead of clearing the old one, so a list handed to a caller by an
      ' earlier ShowSansyo call is not emptied by a later reset.
      SelectedRecords = New List(Of SlipRecord)()
      SelectedRecords.Clear()
      IsSelected = False
      LetFormClose = False
    End Sub
  End Structure

  '参照フォーム初期化時に使用する [[グローバル型]]
  Public Enum genmFK03NskInitialCond_LogData As Integer
    ''' <summary>
    ''' Passed through gtypFK03NskInitialCond as the form's starting choice for history rows;
    ''' OutOfUse is the ShowSansyo default.
    ''' </summary>
    OutOfUse = 0     '使わない
    Include = 1      '履歴を含む
    Declude = 2      '履歴を含まない
  End Enum
  ''' <summary>
  ''' Handed to the form constructor only when ShowSansyo creates a new instance; while a form
  ''' already exists, new option values from the caller are not applied.
  ''' </summary>
  Public Structure gtypFK03NskInitialCond
    Dim CanMultiSelect As Boolean        '複数選択可能か
    Dim CanUseDenpyoHyouji As Boolean    '伝票集計表示に切り替え可能か
    Dim Default_LogData As genmFK03NskInitialCond_LogData
  End Structure

  '入出庫データ明細参照フォーム
  Public m_SansyoForm As SlipSearchForm = Nothing
  ''' <summary>
  ''' Module-level, so whatever the form writes here during ShowDialog is visible to ShowSansyo once
  ''' the dialog closes.
  ''' </summary>
  Public m_SansyoInfo As gtypFK03NskInfo

  '------------------------------------------------------------------------------------
  ' method   : ShowSansyo
  ' descript : 入出庫データ参照フォームを表示する。
  ' param    : PI_OwnerForm, PO_SelLst, PI_CanMultiSelect, PI_CanUseDenpyoHyouji, PI_InitialCond_LogData
  ' return   : 読込の成否
  '          :    0 ：正常
  '          :  100 ：キャンセル
  '          : -255 ：エラー
  '------------------------------------------------------------------------------------
  Public Function ShowSansyo(ByRef PI_OwnerForm As Windows.Forms.Form, _
                             ByRef PO_SelLst As List(Of SlipRecord), _
                             Optional PI_CanMultiSelect As Boolean = False, _
                             Optional PI_CanUseDenpyoHyouji As Boolean = False, _
                             Optional PI_InitialCond_LogData As genmFK03NskInitialCond_LogData = genmFK03NskInitialCond_LogData.OutOfUse _
                            ) As Integer
    ' rtn starts at -255, so any path that leaves before a result is set (an exception or an
    ' aborted construction) ends as an error and triggers disposal in Finally.
    Dim strMsg As String = ""
    Dim rtn As Integer = -255
    Dim ini As New gtypFK03NskInitialCond
    Try
      strMsg = ""
      ' Throws when the caller passes Nothing; the catch then shows the message and the call
      ' returns -255.
      PO_SelLst.Clear()

      'フォーム表示
      m_SansyoInfo.Initialize()
      ' The form is created only once and then reused; a form closed from ShowDialog is hidden,
      ' not disposed, so the same instance can be shown again.
      If m_SansyoForm Is Nothing Then
        ini.CanMultiSelect = PI_CanMultiSelect
        ini.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
        ini.Default_LogData = PI_InitialCond_LogData
        ' The constructor can leave DialogResult at Abort; in that case the form is never shown,
        ' rtn stays -255, and Finally disposes it.
        m_SansyoForm = New SlipSearchForm(ini)

        If m_SansyoForm.DialogResult = System.Windows.Forms.DialogResult.Abort Then
          GoTo ExitProgram
        End If
      End If
      ' Blocks until the form closes; during this time the form fills m_SansyoInfo.
      m_SansyoForm.ShowDialog(PI_OwnerForm)
      'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
      PI_OwnerForm.Enabled = True

      If m_SansyoInfo.IsSelected Then
        ' Replaces the caller's reference with the list held in m_SansyoInfo, so the caller
        ' receives that list object rather than a copy.
        PO_SelLst = m_SansyoInfo.SelectedRecords
        rtn = 0
      Else
        rtn = 100
      End If

      GoTo ExitProgram
    Catch ex As Exception
      '例外が発生した時の処理
      strMsg += ex.Message + vbCrLf + vbCrLf
      ' Frame 0 of a stack trace built here is this method, so the message ends with the module
      ' type and the method name.
      Dim stkTrace As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
      strMsg += stkTrace.GetMethod().ReflectedType.ToString() + vbCrLf
      strMsg += stkTrace.GetMethod().Name

    Finally
      ' Only errors drop the form; after a normal result (0) or a cancel (100) it stays alive for
      ' the next call. If the form is already Nothing, Dispose throws and the inner catch ignores
      ' it.
      If rtn < 0 Then
        Try
          m_SansyoForm.Dispose()
          m_SansyoForm = Nothing
        Catch ex As Exception
          'サンプルのまま
        End Try
      End If

      ' Non-empty only when the catch ran, so the message box appears only for exceptions, not for
      ' an aborted construction.
      If strMsg <> "" Then
        MessageBox.Show(strMsg, C_MODULE_NAME, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    End Try

ExitProgram:
    Return rtn
  End Function

  '------------------------------------------------------------------------------------
  ' method   : EndSansyo
  ' descript : 入出庫データ参照フォームを閉じる
  ' param    : 
  ' return   : 
  '------------------------------------------------------------------------------------
  Public Sub EndSansyo()
    Try
      ' Does nothing when no form exists, so calling it twice or before ShowSansyo does no harm.
      If m_SansyoForm IsNot Nothing Then
        ' Set before Close so the form can tell that the close comes from code outside it rather
        ' than from the user.
        m_SansyoInfo.LetFormClose = True
        m_SansyoForm.Close()
        m_SansyoForm.Dispose()
        ' Clearing the field makes the next ShowSansyo build a new form with the options given to
        ' that call.
        m_SansyoForm = Nothing
      End If
    Catch ex As Exception
      '例外が発生した時の処理
      'サンプルのまま
    End Try
  End Sub

  '入出庫データ、入出庫履歴データを設定された№をキーにして検索する関数
  '    Return    :DBアクセスステータス(0:DBアクセス成功、15:データが存在しない、最小値:エラー)
  Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer _
                                    , ByRef PO_Struct As SlipRecord _
                                    , ByRef PO_ErrMsg As String _
                                     ) As Integer
    ' Returns 0 with PO_Struct filled, 15 when the adapter reports Inv, or -255 with PO_ErrMsg set
    ' on any other failure.
    Dim Retn As Integer = -255
    Dim LornefenErr As Com01Def.Com01Err
    Dim SQLStr As String
    Dim DS As DataSet = Nothing
    Try
      PO_ErrMsg = ""
      ' A slip number of 0 leaves that filter out, so only the data number and company code select
      ' rows, from both the current and the history table.
      SQLStr = MakeSqlRead(PI_DataNo, 0)
      DS = New DataSet
      LornefenErr = FK01.gcnnMain.ExecuteAdapter(SQLStr, DS, "")
      If LornefenErr <> 0 Then
        ' Inv is the only adapter status mapped to "not found" (15); every other nonzero status
        ' becomes -255 with a fixed message.
        If LornefenErr = Com01Def.Com01Err.Inv Then
          Retn = 15
          GoTo ExitProgram
        End If
        PO_ErrMsg = "入出庫データ、入出庫履歴データの読み込みに失敗しました。"
        GoTo ExitProgram
      End If

      ' Takes only the first row; with a data number the query sorts by MNT_YMD descending first,
      ' so this is the most recently maintained of the matching current and history rows. If
      ' status 0 comes back with no rows, Rows(0) throws and the catch returns -255.
      Dim dr As DataRow = DS.Tables(0).Rows(0)
      SetToStruct(dr, PO_Struct)
      Retn = 0

    Catch ex As Exception
      '例外が発生した時の処理
      PO_ErrMsg += ex.Message + vbCrLf + vbCrLf
      Dim stkTrace As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
      PO_ErrMsg += stkTrace.GetMethod().ReflectedType.ToString() + vbCrLf
      PO_ErrMsg += stkTrace.GetMethod().Name

    Finally
      Try
        If DS IsNot Nothing Then
          DS.Dispose()
          DS = Nothing
        End If
      Catch ex As Exception
        'サンプルのまま
      End Try
    End Try

ExitProgram:
    Return Retn
  End Function

  '設定された伝票№に該当する入出庫データを、入出庫履歴データの複数レコードと共に検索する関数
  '    Return    :DBアクセスステータス(0:DBアクセス成功、15:データが存在しない、最小値:エラー)
  Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer _
                                    , ByRef PO_DataList As List(Of SlipRecord) _
                                    , ByRef PO_ErrMsg As String _
                                     ) As Integer
    ' Same return codes as GetOneDenpyoWithLog; on 0, PO_DataList holds every matching current and
    ' history row in query order.
    Dim Retn As Integer = -255
    Dim LornefenErr As Com01Def.Com01Err
    Dim SQLStr As String
    Dim DS As DataSet = Nothing
    Dim Struct As New SlipRecord
    Try
      PO_ErrMsg = ""

      ' The list must be created by the caller; it is cleared and refilled, not replaced.
      If PO_DataList Is Nothing Then
        PO_ErrMsg = "入出庫データを設定するリストがNothingです"
        GoTo ExitProgram
      End If
      PO_DataList.Clear()

      SQLStr = MakeSqlRead(0, PI_DenNo)
      DS = New DataSet
      LornefenErr = FK01.gcnnMain.ExecuteAdapter(SQLStr, DS, "")
      If LornefenErr <> 0 Then
        If LornefenErr = Com01Def.Com01Err.Inv Then
          Retn = 15
          GoTo ExitProgram
        End If
        PO_ErrMsg = "入出庫データ、入出庫履歴データの読み込みに失敗しました。"
        GoTo ExitProgram
      End If

      With DS.Tables(0)
        For i As Integer = 0 To .Rows.Count - 1
          Dim dr As DataRow = .Rows(i)
          ' One structure is reused for each row; SetToStruct resets it first, and because
          ' SlipRecord is a value type, Add stores a copy, so earlier entries are not overwritten.
          SetToStruct(dr, Struct)

          PO_DataList.Add(Struct)
        Next i
      End With
      Retn = 0

    Catch ex As Exception
      '例外が発生した時の処理
      PO_ErrMsg += ex.Message + vbCrLf + vbCrLf
      Dim stkTrace As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
      PO_ErrMsg += stkTrace.GetMethod().ReflectedType.ToString() + vbCrLf
      PO_ErrMsg += stkTrace.GetMethod().Name

    Finally
      Try
        If DS IsNot Nothing Then
          DS.Dispose()
          DS = Nothing
        End If
      Catch ex As Exception
        'サンプルのまま
      End Try
    End Try

ExitProgram:
    Return Retn
  End Function

  '入出庫データ、入出庫履歴データを検索するSQL文を作成する関数
  Private Function MakeSqlRead(ByVal PI_DataNo As Integer, ByVal PI_DenNo As Integer) As String
    ' Builds a UNION ALL of the current header table and its history table under the alias NSHA;
    ' both SELECT lists must keep the same columns in the same order, since UNION matches columns
    ' by position and the names come from the first SELECT.
    Dim StrRtn As String = ""
    StrRtn = ""

    StrRtn &= "SELECT "
    StrRtn &= " NSHA.* "

    StrRtn &= "FROM "
    StrRtn &= " ("

    'D41_NYUSYU_HDに該当データがあれば取得
    StrRtn &= "("
    StrRtn &= "SELECT "
    StrRtn &= " NSH.KAISYA_CD, "
    StrRtn &= " NSH.DATA_NO, "
    StrRtn &= " NSH.SETL_YMD, "
    StrRtn &= " NSH.MON_SIMYMD, "
    StrRtn &= " NSH.DEN_YMD, "
    StrRtn &= " NSH.DEN_NO, "
    StrRtn &= " NSH.DENKU_CD, "
    StrRtn &= " NSH.NYUSOUKO_CD, "
    StrRtn &= " NSH.SYUSOUKO_CD, "
    StrRtn &= " NSH.TAN_CD, "
    StrRtn &= " NSH.BUKA_CD, "
    StrRtn &= " NSH.JIGYOU_CD, "
    StrRtn &= " NSH.TEKI_CD, "
    StrRtn &= " NSH.TEKI_NM1, "
    StrRtn &= " NSH.TEKI_NM2, "
    StrRtn &= " NSH.CHECK_FL, "
    StrRtn &= " NSH.DENH_FL, "
    StrRtn &= " NSH.TRK_YMD, "
    StrRtn &= " NSH.MNT_YMD, "
    StrRtn &= " NSH.CHG_YMD, "
    StrRtn &= " NSH.INPMAN, "
    StrRtn &= " NSH.CNTER, "
    ' Current rows have no LOG_FL column, so a literal 0 keeps the column count equal to the
    ' history branch.
    StrRtn &= " 0 AS LOG_FL, "
    ' ISNULL turns unmatched LEFT JOIN values into '', which SetToStruct can pass to CStr; a
    ' DBNull there would throw.
    StrRtn &= " ISNULL(DK.DENKU_RM, '') AS DENKU_RM, "
    StrRtn &= " ISNULL(SK1.SOUKO_RM, '') AS NYUSOUKO_RM, "
    StrRtn &= " ISNULL(SK1.JIGYOU_CD, '') AS NYUSOUKO_JIGYOU_CD, "
    StrRtn &= " ISNULL(SK2.SOUKO_RM, '') AS SYUSOUKO_RM, "
    StrRtn &= " ISNULL(SK2.JIGYOU_CD, '') AS SYUSOUKO_JIGYOU_CD, "
    StrRtn &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
    StrRtn &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "

    StrRtn &= "FROM "
    StrRtn &= " D41_NYUSYU_HD AS NSH "
    StrRtn &= " LEFT JOIN C06_DENKU AS DK ON "
    StrRtn &= "  (NSH.KAISYA_CD = DK.KAISYA_CD AND "
    StrRtn &= "   NSH.DENKU_CD = DK.DENKU_CD) "
    StrRtn &= " LEFT JOIN M50_SOUKO AS SK1 ON "
    StrRtn &= "  (NSH.KAISYA_CD = SK1.KAISYA_CD AND "
    StrRtn &= "   NSH.NYUSOUKO_CD = SK1.SOUKO_CD) "
    StrRtn &= " LEFT JOIN M50_SOUKO AS SK2 ON "
    StrRtn &= "  (NSH.KAISYA_CD = SK2.KAISYA_CD AND "
    StrRtn &= "   NSH.SYUSOUKO_CD = SK2.SOUKO_CD) "
    StrRtn &= " LEFT JOIN M29_TANTO AS TN ON "
    StrRtn &= "  (NSH.KAISYA_CD = TN.KAISYA_CD AND "
    StrRtn &= "   NSH.TAN_CD = TN.TAN_CD) "
    StrRtn &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
    StrRtn &= "  (NSH.KAISYA_CD = JG.KAISYA_CD AND "
    StrRtn &= "   NSH.JIGYOU_CD = JG.JIGYOU_CD) "

    StrRtn &= "WHERE "
    ' A key of 0 means no filter on that column; for example PI_DataNo = 12 and PI_DenNo = 0 give
    ' "WHERE NSH.DATA_NO = 12 AND NSH.KAISYA_CD = '…'". With both keys 0, every row of the company
    ' is returned.
    If PI_DataNo <> 0 Then
      StrRtn &= " NSH.DATA_NO = " & PI_DataNo & " AND "
    End If
    If PI_DenNo <> 0 Then
      StrRtn &= " NSH.DEN_NO = " & PI_DenNo & " AND "
    End If
    ' The company code is put into the SQL as a literal with each single quote doubled; the
    ' numeric keys are integers and need no quoting.
    StrRtn &= " NSH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
    StrRtn &= ")"

    ' UNION ALL keeps duplicates, so a slip present in both tables appears once for each table.
    StrRtn &= " UNION ALL "

    'DR41_NYUSYU_HD_LOGに該当データがあれば取得(上記と入れ替えると出力順が変わる)
    StrRtn &= "("
    StrRtn &= "SELECT "
    StrRtn &= " NSHL.KAISYA_CD, "
    StrRtn &= " NSHL.DATA_NO, "
    StrRtn &= " NSHL.SETL_YMD, "
    StrRtn &= " NSHL.MON_SIMYMD, "
    StrRtn &= " NSHL.DEN_YMD, "
    StrRtn &= " NSHL.DEN_NO, "
    StrRtn &= " NSHL.DENKU_CD, "
    StrRtn &= " NSHL.NYUSOUKO_CD, "
    StrRtn &= " NSHL.SYUSOUKO_CD, "
    StrRtn &= " NSHL.TAN_CD, "
    StrRtn &= " NSHL.BUKA_CD, "
    StrRtn &= " NSHL.JIGYOU_CD, "
    StrRtn &= " NSHL.TEKI_CD, "
    StrRtn &= " NSHL.TEKI_NM1, "
    StrRtn &= " NSHL.TEKI_NM2, "
    StrRtn &= " NSHL.CHECK_FL, "
    StrRtn &= " NSHL.DENH_FL, "
    StrRtn &= " NSHL.TRK_YMD, "
    StrRtn &= " NSHL.MNT_YMD, "
    StrRtn &= " NSHL.CHG_YMD, "
    StrRtn &= " NSHL.INPMAN, "
    StrRtn &= " NSHL.CNTER, "
    StrRtn &= " NSHL.LOG_FL, "
    StrRtn &= " ISNULL(DK.DENKU_RM, '') AS DENKU_RM, "
    StrRtn &= " ISNULL(SK1.SOUKO_RM, '') AS NYUSOUKO_RM, "
    StrRtn &= " ISNULL(SK1.JIGYOU_CD, '') AS NYUSOUKO_JIGYOU_CD, "
    StrRtn &= " ISNULL(SK2.SOUKO_RM, '') AS SYUSOUKO_RM, "
    StrRtn &= " ISNULL(SK2.JIGYOU_CD, '') AS SYUSOUKO_JIGYOU_CD, "
    StrRtn &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
    StrRtn &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "

    StrRtn &= "FROM "
    StrRtn &= " DR41_NYUSYU_HD_LOG AS NSHL "
    StrRtn &= " LEFT JOIN C06_DENKU AS DK ON "
    StrRtn &= "  (NSHL.KAISYA_CD = DK.KAISYA_CD AND "
    StrRtn &= "   NSHL.DENKU_CD = DK.DENKU_CD) "
    StrRtn &= " LEFT JOIN M50_SOUKO AS SK1 ON "
    StrRtn &= "  (NSHL.KAISYA_CD = SK1.KAISYA_CD AND "
    StrRtn &= "   NSHL.NYUSOUKO_CD = SK1.SOUKO_CD) "
    StrRtn &= " LEFT JOIN M50_SOUKO AS SK2 ON "
    StrRtn &= "  (NSHL.KAISYA_CD = SK2.KAISYA_CD AND "
    StrRtn &= "   NSHL.SYUSOUKO_CD = SK2.SOUKO_CD) "
    StrRtn &= " LEFT JOIN M29_TANTO AS TN ON "
    StrRtn &= "  (NSHL.KAISYA_CD = TN.KAISYA_CD AND "
    StrRtn &= "   NSHL.TAN_CD = TN.TAN_CD) "
    StrRtn &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
    StrRtn &= "  (NSHL.KAISYA_CD = JG.KAISYA_CD AND "
    StrRtn &= "   NSHL.JIGYOU_CD = JG.JIGYOU_CD) "

    StrRtn &= "WHERE "
    If PI_DataNo <> 0 Then
      StrRtn &= " NSHL.DATA_NO = " & PI_DataNo & " AND "
    End If
    If PI_DenNo <> 0 Then
      StrRtn &= " NSHL.DEN_NO = " & PI_DenNo & " AND "
    End If
    ' Only history rows whose LOG_FL is 4 are merged in; history rows with other flag values are
    ' left out.
    StrRtn &= " NSHL.LOG_FL = " & CStr(4) & " AND "
    StrRtn &= " NSHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
    StrRtn &= ")"

    ' The ORDER BY applies to the merged NSHA set, not to either branch alone.
    StrRtn &= " ) AS NSHA "
    StrRtn &= "ORDER BY "

    '日付新しい順に表示
    If PI_DataNo <> 0 Then
      ' A data-number lookup puts the latest maintenance first, which decides which row
      ' GetOneDenpyoWithLog takes.
      StrRtn &= " NSHA.MNT_YMD DESC, NSHA.DEN_YMD DESC, NSHA.DATA_NO DESC "
    Else
      ' A slip-number lookup orders by slip date and data number first and uses the maintenance
      ' date only to break ties.
      StrRtn &= " NSHA.DEN_YMD DESC, NSHA.DATA_NO DESC, NSHA.MNT_YMD DESC "
    End If

    Return StrRtn
  End Function

  '受領したDataRowの値を構造体にセットする関数
  Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As SlipRecord)
    ' Clears every field first, so any value not set below keeps its Initialize default.
    PO_Struct.Initialize()
    ' Only the joined name columns are wrapped in ISNULL by MakeSqlRead; a NULL in any of these
    ' base columns reaches CStr, CInt or CDate as DBNull and throws, which the callers' catch
    ' turns into -255.
    PO_Struct.CompanyCode = CStr(PI_dr("KAISYA_CD")).Trim
    PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))
    PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
    PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
    PO_Struct.SlipDate = CStr(PI_dr("DEN_YMD")).Trim
    PO_Struct.SlipNo = CInt(PI_dr("DEN_NO"))
    PO_Struct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
    PO_Struct.InWarehouseCode = CStr(PI_dr("NYUSOUKO_CD")).Trim
    PO_Struct.SYUSOUKO_CD = CStr(PI_dr("SYUSOUKO_CD")).Trim
    PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
    PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
    PO_Struct.OfficeCode = CStr(PI_dr("JIGYOU_CD")).Trim
    PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
    PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
    PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
    PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
    PO_Struct.DENH_FL = CInt(PI_dr("DENH_FL"))
    ' Date-times become text in the fixed invariant form "yyyy/MM/dd HH:mm:ss" with a 24-hour
    ' clock, so 2:05:09 PM is written as 14:05:09 whatever the machine's culture.
    PO_Struct.RegisteredDate = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    PO_Struct.UpdatedDate = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    PO_Struct.ChangedDate = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
    PO_Struct.CNTER = CInt(PI_dr("CNTER"))

    ' The integer is cast to the enum without checking, so a value outside its defined members is
    ' stored as it is.
    PO_Struct.LOG_FL = CType(CInt(PI_dr("LOG_FL")), FKDef.genmLogKbn)

    ' These aliases exist in both UNION branches, so they are read the same way for current and
    ' history rows.
    PO_Struct.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
    PO_Struct.InWarehouseName = CStr(PI_dr("NYUSOUKO_RM")).Trim
    PO_Struct.InWarehouseOfficeCode = CStr(PI_dr("NYUSOUKO_JIGYOU_CD")).Trim
    PO_Struct.SYUSOUKO_RM = CStr(PI_dr("SYUSOUKO_RM")).Trim
    PO_Struct.SYUSOUKO_JIGYOU_CD = CStr(PI_dr("SYUSOUKO_JIGYOU_CD")).Trim
    PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
    PO_Struct.OfficeName = CStr(PI_dr("JIGYOU_RM")).Trim
  End Sub

End Module
