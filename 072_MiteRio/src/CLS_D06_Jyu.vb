' Loads order data through the shared Com01 connection and turns the flat result rows into header
' structures, each holding a list of body lines. Both readers build SQL with MakeSqlRead, run it
' with ExecuteAdapter, then walk the rows in order, starting a new body line whenever the line key
' changes. GetOneDenpyo fills one header and first resets m_Joken to a single order number.
' GetDenpyoLst uses whatever m_Joken the caller has set and builds one header per order number.
' Both return 0 on success, 15 when ExecuteAdapter reports Inv, and otherwise -255 with PO_ErrMsg
' set.
Option Explicit On
Option Strict On

Partial Public Class CLS_D06_Jyu
  Private Const C_CLASS_NAME As String = "CLS_D06_Jyu"

  ''' <summary>
  ''' Connection helper passed in by the caller, used for every query this class runs.
  ''' </summary>
  Private m_Com01 As Com01

  '検索条件
  Public m_Joken As gtypSearch

  ''' <summary>
  ''' A missing Com01 fails here at construction rather than later at the first query.
  ''' </summary>
  Public Sub New(ByRef PI_Com01 As Com01)
    If PI_Com01 Is Nothing Then
      Throw New System.Exception("CLS_D06_Jyu初期化エラー  PI_Com01がNothingです")
    End If
    m_Com01 = PI_Com01

    ' Starts from a cleared search condition, so a caller using GetDenpyoLst only has to fill the
    ' fields it needs.
    m_Joken.Initialize()
  End Sub

  ''' <summary>
  ''' 受注データを読み込み、伝票一件分の構造体にデータを設定する
  ''' </summary>
  ''' <param name="PI_DataNo">   【IN】読み込み対象の受注データNo</param>
  ''' <param name="PO_Struct">   【OT】データ設定先構造体</param>
  ''' <param name="PO_ErrMsg">   【OT】エラー発生時：エラーメッセージ</param>
  ''' <param name="PI_GetHdOnly">【IN】ヘッダのみ取得する場合：True　デフォルト=False</param>
  ''' <returns>0:正常、0以外:異常</returns>
  Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypJyuHd, ByRef PO_ErrMsg As String, Optional PI_GetHdOnly As Boolean = False) As Integer

    '戻り値
    GetOneDenpyo = -255

    Const THIS_METHOD_NAME As String = "GetOneDenpyo"

    Dim WW_Com01Err As Com01Def.Com01Err
    Dim WW_SQL As String

    Dim WW_DataSet As System.Data.DataSet = Nothing

    Try
      PO_ErrMsg = ""

      '検索条件にレコードのキーを設定する
      With m_Joken
        ' Clears any earlier condition first, so only the order-number range applies.
        .Initialize()
        .DataNo_Fr = PI_DataNo
        .DataNo_To = PI_DataNo
      End With

      'データ取得SELECT文（受注データ）＆パラメータ設定
      WW_SQL = MakeSqlRead(PI_GetHdOnly)

      WW_DataSet = New System.Data.DataSet

      'SQL実行
      WW_Com01Err = m_Com01.ExecuteAdapter(WW_SQL, WW_DataSet, "")
      ' An Ok result falls through, Inv returns 15 with an empty message, and any other result
      ' leaves the return value at -255.
      If (WW_Com01Err = Com01Def.Com01Err.Ok) Then
      ElseIf (WW_Com01Err = Com01Def.Com01Err.Inv) Then
        GetOneDenpyo = 15
        Exit Function
      Else
        PO_ErrMsg = "受注データの読み込みに失敗しました。"
        Exit Function
      End If

      Dim WW_DataTable As System.Data.DataTable
      WW_DataTable = WW_DataSet.Tables(0)

      '１明細目のデータをデータセットからデータテーブルに取得する
      Dim WW_DataRow As System.Data.DataRow
      ' If the query returns no rows, this throws; the catch turns the exception into a message
      ' and the method returns -255.
      WW_DataRow = WW_DataTable.Rows(0)

      'ヘッダデータを設定
      SetToStructHd(WW_DataRow, PO_Struct)

      If PI_GetHdOnly = False Then
        '取得数がデータ本数以上になるまで取得を繰り返す
        Dim WW_JyuBdData As gtypJyuBd = Nothing
        ' -255 marks "no body line started yet"; a real JMEI_SEQ of -255 would be misread as the
        ' first row.
        Dim WW_PreJMEI_SEQ As Integer = -255

        ' Rows sharing a JMEI_SEQ must be adjacent. For example, rows with JMEI_SEQ 1, 1, 2 give
        ' body 1 from rows one and two, then body 2 from row three, and Max_JMEI_SEQ ends at 2.
        For WW_Row As Integer = 0 To WW_DataTable.Rows.Count - 1

          '１明細目のデータをデータセットからデータテーブルに取得する
          WW_DataRow = WW_DataTable.Rows(WW_Row)

          '前回の業務データＳＥＱと異なる場合
          If CInt(WW_DataRow("JMEI_SEQ")) <> WW_PreJMEI_SEQ Then

            '初回ではなければ、対象配列に設定する
            If WW_PreJMEI_SEQ <> -255 Then

              '最大値を退避
              If PO_Struct.Max_JMEI_SEQ < WW_JyuBdData.JMEI_SEQ Then
                PO_Struct.Max_JMEI_SEQ = WW_JyuBdData.JMEI_SEQ
              End If
              ' Finished body lines are added when the key changes, so the line being built is
              ' only stored on the next key or after the loop.
              PO_Struct.Bd.Add(WW_JyuBdData)
            End If

            WW_PreJMEI_SEQ = CInt(WW_DataRow("JMEI_SEQ"))

            ' The first row of each line must be a basic row, because SetToStructBd builds the
            ' line from it.
            If CInt(WW_DataRow("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.KihonLine Then
              PO_ErrMsg = "システムエラーです。" & ControlChars.NewLine & ControlChars.NewLine &
                        "行種類フラグが「0：通常行」のレコードがありません。" & ControlChars.NewLine &
                        "（受注データボディ　受注データNo[" & CInt(WW_DataRow("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DataRow("JMEI_SEQ")) & "]）"
              Exit Function
            End If

            '基本行にデータを設定
            SetToStructBd(WW_DataRow, WW_JyuBdData)
          Else
            ' Later rows with the same JMEI_SEQ are only accepted as basic rows and are merged
            ' into KihonLine.
            Select Case CInt(WW_DataRow("GYO_SYU_FL"))
              Case FKDef.genmGyoSyuFl.KihonLine
                SetToStructBd2(WW_DataRow, WW_JyuBdData.KihonLine)
              Case Else
                PO_ErrMsg = "システムエラーです。" & ControlChars.NewLine & ControlChars.NewLine &
                        "行種類フラグが不正なレコードが存在しています。" & ControlChars.NewLine &
                        "（受注データボディ　受注データNo[" & CInt(WW_DataRow("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DataRow("JMEI_SEQ")) & "]）"
                Exit Function
            End Select
          End If
        Next

        '最後に配列に設定する
        If WW_PreJMEI_SEQ <> -255 Then
          '最大値を退避
          If PO_Struct.Max_JMEI_SEQ < WW_JyuBdData.JMEI_SEQ Then
            ' Max_JMEI_SEQ is only raised, never reset, so it starts from whatever value PO_Struct
            ' held.
            PO_Struct.Max_JMEI_SEQ = WW_JyuBdData.JMEI_SEQ
          End If
          ' Stores the last line, which the loop never reaches a key change for.
          PO_Struct.Bd.Add(WW_JyuBdData)
        End If
      End If

      WW_DataTable = Nothing

      Return 0

    Catch ex As Exception

      Dim trace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
      ' Frame 0 of a trace taken here is this method, so the message ends with this class and
      ' method name.
      Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
      PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                  frame.GetMethod.ReflectedType.ToString & ControlChars.NewLine &
                  frame.GetMethod.Name

    Finally

      'オブジェクト解放
      If Not (WW_DataSet Is Nothing) Then
        ' Dispose errors are swallowed so they cannot replace the result or message already set.
        Try
          'データセットクローズ
          WW_DataSet.Dispose()
          WW_DataSet = Nothing
        Catch ex As Exception
          'クローズで例外が発生しても無視
        End Try
      End If

    End Try

  End Function

  ''' <summary>
  ''' 受注データを読み込み、伝票データ一覧に連番で一件ずつデータを設定する
  ''' </summary>
  ''' <param name="PO_DataList">【OT】データ設定先一覧</param>
  ''' <param name="PO_ErrMsg">【OT】エラー発生時：エラーメッセージ</param>
  ''' <param name="PI_GetHdOnly">【IN】ヘッダのみ取得する場合：True　デフォルト=False</param>
  ''' <returns>0:正常、0以外:異常</returns>
  Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypJyuHd), ByRef PO_ErrMsg As String, Optional PI_GetHdOnly As Boolean = False) As Integer

    '戻り値
    GetDenpyoLst = -255

    Const THIS_METHOD_NAME As String = "GetDenpyoLst"

    Dim WW_Com01Err As Com01Def.Com01Err
    Dim WW_SQL As String

    Dim WW_DataSet As System.Data.DataSet = Nothing

    Try
      PO_ErrMsg = ""
      ' A null list returns -255 with a message, before any query is run.
      If PO_DataList Is Nothing Then
        PO_ErrMsg = "受注データを設定するリストがNothingです"
        Exit Function
      End If
      ' Results replace the list's earlier contents rather than being appended.
      PO_DataList.Clear()

      'データ取得SELECT文（受注データ＆受注外注）＆パラメータ設定
      WW_SQL = MakeSqlRead(PI_GetHdOnly)

      WW_DataSet = New System.Data.DataSet

      'SQL実行
      WW_Com01Err = m_Com01.ExecuteAdapter(WW_SQL, WW_DataSet, "")
      If (WW_Com01Err = Com01Def.Com01Err.Ok) Then
      ElseIf (WW_Com01Err = Com01Def.Com01Err.Inv) Then
        GetDenpyoLst = 15
        Exit Function
      Else
        PO_ErrMsg = "受注データの読み込みに失敗しました。"
        Exit Function
      End If

      Dim WW_DataTable As System.Data.DataTable
      WW_DataTable = WW_DataSet.Tables(0)

      ' In header-only mode, rows are grouped by JDATA_NO alone and any body columns are ignored.
      If PI_GetHdOnly = True Then

        'ヘッダタイトルのみ取得する場合

        '構造体を用意
        Dim WW_JyuHdData As gtypJyuHd = Nothing

        Dim WW_DataRow As System.Data.DataRow
        ' The first row seeds the header. If there are no rows this throws, so header-only mode
        ' never returns an empty list with code 0.
        WW_DataRow = WW_DataTable.Rows(0)  ' 1レコード目を退避

        'ヘッダデータを設定
        SetToStructHd(WW_DataRow, WW_JyuHdData)

        ' Row 0 matches the seeded header, so it adds nothing. For example, JDATA_NO 5, 5, 7 adds
        ' order 5 at the third row and order 7 after the loop.
        For WW_Row As Integer = 0 To WW_DataTable.Rows.Count - 1

          WW_DataRow = WW_DataTable.Rows(WW_Row)

          '前のレコードと受注データNoが変わっている場合
          If CInt(WW_DataRow("JDATA_NO")) <> WW_JyuHdData.JDATA_NO Then
            PO_DataList.Add(WW_JyuHdData)

            SetToStructHd(WW_DataRow, WW_JyuHdData)

          End If
        Next

        PO_DataList.Add(WW_JyuHdData)

      Else

        '構造体を用意
        Dim WW_JyuHdData As gtypJyuHd = Nothing

        Dim WW_JyuBdData As gtypJyuBd = Nothing

        Dim WW_DataRow As System.Data.DataRow

        ' -255 sentinels mean no order and no line have been started yet.
        Dim WW_PreJDATA_NO As Integer = -255
        Dim WW_PreJMEI_SEQ As Integer = -255

        ' Rows must be ordered by JDATA_NO and then JMEI_SEQ. Rows that are not adjacent would
        ' produce duplicate headers or body lines.
        For WW_Row As Integer = 0 To WW_DataTable.Rows.Count - 1

          '１明細目のデータをデータセットからデータテーブルに取得する
          WW_DataRow = WW_DataTable.Rows(WW_Row)

          '前回の業務データＳＥＱと異なる場合
          If CInt(WW_DataRow("JDATA_NO")) <> WW_PreJDATA_NO OrElse
             CInt(WW_DataRow("JMEI_SEQ")) <> WW_PreJMEI_SEQ Then

            '初回ではなければ、対象配列に設定する
            If WW_PreJMEI_SEQ <> -255 Then

              '最大値を退避
              If WW_JyuHdData.Max_JMEI_SEQ < WW_JyuBdData.JMEI_SEQ Then
                WW_JyuHdData.Max_JMEI_SEQ = WW_JyuBdData.JMEI_SEQ
              End If
              ' The pending line is attached before the header is replaced below, so it goes to
              ' the order it belongs to.
              WW_JyuHdData.Bd.Add(WW_JyuBdData)
            End If

            '前回の受注番号と異なる場合
            If CInt(WW_DataRow("JDATA_NO")) <> WW_PreJDATA_NO Then

              '初回ではなければ、一覧に設定する
              If WW_PreJDATA_NO <> -255 Then
                ' The previous order is added to the list only once its last line has been
                ' attached above.
                PO_DataList.Add(WW_JyuHdData)
              End If

              'ヘッダデータを退避
              SetToStructHd(WW_DataRow, WW_JyuHdData)
              WW_PreJDATA_NO = CInt(WW_DataRow("JDATA_NO"))
            End If

            WW_PreJMEI_SEQ = CInt(WW_DataRow("JMEI_SEQ"))

            If CInt(WW_DataRow("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.KihonLine Then
              PO_ErrMsg = "システムエラーです。" & ControlChars.NewLine & ControlChars.NewLine &
                        "行種類フラグが「0：通常行」のレコードがありません。" & ControlChars.NewLine &
                        "（受注データボディ　受注データNo[" & CInt(WW_DataRow("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DataRow("JMEI_SEQ")) & "]）"
              Exit Function
            End If

            '基本行にデータを設定
            SetToStructBd(WW_DataRow, WW_JyuBdData)
          Else
            Select Case CInt(WW_DataRow("GYO_SYU_FL"))
              Case FKDef.genmGyoSyuFl.KihonLine
                SetToStructBd2(WW_DataRow, WW_JyuBdData.KihonLine)
              Case Else
                PO_ErrMsg = "システムエラーです。" & ControlChars.NewLine & ControlChars.NewLine &
                        "行種類フラグが不正なレコードが存在しています。" & ControlChars.NewLine &
                        "（受注データボディ　受注データNo[" & CInt(WW_DataRow("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DataRow("JMEI_SEQ")) & "]）"
                Exit Function
            End Select
          End If
        Next

        '最後に配列に設定する
        If WW_PreJMEI_SEQ <> -255 Then
          '最大値を退避
          If WW_JyuHdData.Max_JMEI_SEQ < WW_JyuBdData.JMEI_SEQ Then
            WW_JyuHdData.Max_JMEI_SEQ = WW_JyuBdData.JMEI_SEQ
          End If
          ' This and the following add flush the last line and the last order. With no rows, both
          ' are skipped, and the method returns 0 with an empty list.
          WW_JyuHdData.Bd.Add(WW_JyuBdData)
        End If

        If WW_PreJDATA_NO <> -255 Then
          PO_DataList.Add(WW_JyuHdData)
        End If

      End If

      WW_DataTable = Nothing

      Return 0

    Catch ex As Exception

      ' The stack frame adds this class and method name to the message, as in GetOneDenpyo.
      Dim trace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
      Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
      PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                  frame.GetMethod.ReflectedType.ToString & ControlChars.NewLine &
                  frame.GetMethod.Name

    Finally

      'オブジェクト解放
      If Not (WW_DataSet Is Nothing) Then
        ' As in GetOneDenpyo, a failure while disposing the data set is ignored.
        Try
          'データセットクローズ
          WW_DataSet.Dispose()
          WW_DataSet = Nothing
        Catch ex As Exception
          'クローズで例外が発生しても無視
        End Try
      End If

    End Try

  End Function

End Class
