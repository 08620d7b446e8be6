' A partial form class that handles the slip-number range fields, the four basis radio buttons and
' the option checkboxes of this screen. Space, F4, a full-width space or the dropdown button in
' either number field opens one of four lookup dialogs, chosen by the checked basis radio button,
' and copies the first chosen record's number into that field. Changing the basis resets the
' related checkboxes, the number format and which partner code field is editable. ReadIni and
' WriteIni store the basis and every checkbox in an INI section named after the form.
' MakeSunpouMoji builds a dimension text from a data row.
Option Strict Off
Option Explicit On

Imports FarPoint
Imports System.Reflection
Imports VBReport.Shared
Imports VBReport.Components
Imports VBReport.CellReport
Imports course.CommonTools
Imports course.CommConst
Imports course.FarPointTools
Imports course.CommOpeErr
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LU54_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数"
  '========================================================================================
  '   定数
  '========================================================================================
  'EXCEL出力用

  Private Enum MyMode As Integer
    ''' <summary>
    ''' The members carry explicit values 0, 1 and 2, so any integer stored or compared against them
    ''' stays the same if the members are reordered.
    ''' </summary>
    InitErr = 0
    Init = 1
    Hyoji = 2
  End Enum

#End Region
  '========================================================================================
  '   関数名  ：txtDenNo_DropDownOpening
  '   機能    ：伝票番号コントロールをダウンロップした時、選択ボタンイベント処理を呼び出す。
  '   返り値  ：
  '   機能説明：
  '========================================================================================
  Private Sub txtDenNo_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDenNoFr.DropDownOpening, txtDenNoTo.DropDownOpening
    ' Cancelling stops the built-in dropdown from opening, so the dropdown button, F4, Space and
    ' the full-width space all run through txtDenNo_KeyDown.
    e.Cancel = True
    ' The synthesized KeyEventArgs is local to this call, so the Handled flag set inside
    ' txtDenNo_KeyDown has no effect on any real key event.
    Me.txtDenNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
  End Sub

  '========================================================================================
  '   関数名  ：txtDenNo_KeyDown
  '   機能    ：伝票番号コントロールでキーダウンされた時の処理
  '   返り値  ：
  '   機能説明：
  '========================================================================================
  Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                               Handles txtDenNoFr.KeyDown, txtDenNoTo.KeyDown
    ' strErrMsg stays empty unless the Catch fills it, and the Finally shows a message box only
    ' when it is non-empty, so exceptions are reported here and never rethrown to the caller.
    Dim strErrMsg As String = ""
    Try
      ' If sender is not a Ctl_GcColorText, CType throws and the error is shown by the Catch
      ' below.
      Dim ctView As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
      ' A read-only number field returns before any lookup opens, whichever of the three routes
      ' (key, dropdown, full-width space) led here.
      If ctView.ReadOnly = True Then
        Exit Sub
      End If

      'ｷｰ押下で処理分け  0
      Select Case True
        Case radJyu.Checked

          ' A fresh empty list is created on every call and passed to ShowSansyo, which fills it
          ' with the selected records.
          Dim t_typItems As List(Of OrderLookup.OrderRecord) '// 商品返却用

          t_typItems = New List(Of OrderLookup.OrderRecord)


          ' Only Space and F4 open the lookup; all other keys fall through unhandled, so ordinary
          ' typing in the field is unaffected.
          Select Case e.KeyCode
            Case Keys.Space, Keys.F4
              ' Setting Handled keeps the key from reaching the text box, so a Space does not end
              ' up in the number.
              e.Handled = True
              OrderLookup.EndSansyo()
              ' EndSansyo runs immediately before ShowSansyo in each branch. A return value of 0
              ' is treated as a completed selection; any other value leaves the field text
              ' unchanged.
              If OrderLookup.ShowSansyo(Me, t_typItems,
                                    OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                                    False,
                                    False,
                                    OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse,
                                    False) = 0 Then

                ' Only the first returned record is used, and its number goes into whichever field
                ' raised the event, From or To.
                ctView.Text = t_typItems(0).JYU_NO '// 受注No
              End If
          End Select

        Case radHtu.Checked

          ' Same pattern as the radJyu branch, using the FK03Htu lookup, which takes the extra
          ' argument 14 ahead of the two Boolean flags.
          Dim t_typItems As List(Of FK03Htu.gtypFK03Htu) '// 発注No

          t_typItems = New List(Of FK03Htu.gtypFK03Htu)


          Select Case e.KeyCode
            Case Keys.Space, Keys.F4
              e.Handled = True
              FK03Htu.EndSansyo()
              If FK03Htu.ShowSansyo(Me, t_typItems,
                                    FK03Htu.genmFK03InitialCond_NyuukaFl.Any, '// 初期.入庫区分
                                    14, '// 処理区分
                                    False, '// 明細の行を返すなら True
                                    False, '// 基本条件表示なら True
                                    FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse) = 0 Then

                ' The HTU_NO of the first returned record fills the field that raised the event.
                ctView.Text = t_typItems(0).HTU_NO '// 発注No
              End If
          End Select

        Case radUri.Checked

          ' Same pattern again with the FK03Uri lookup; the number copied back is DEN_NO.
          Dim t_typItems As List(Of FK03Uri.gtypFK03Uri) '// 商品返却用

          t_typItems = New List(Of FK03Uri.gtypFK03Uri)


          Select Case e.KeyCode
            Case Keys.Space, Keys.F4
              e.Handled = True
              FK03Uri.EndSansyo()
              If FK03Uri.ShowSansyo(Me, t_typItems,
                                    FK03Uri.genmFK03InitialCond_KeijoFl.Any, '//  初期.計上済み区分
                                    False, '// 明細の行を返すなら True
                                    False, '// 基本条件表示なら True
                                    FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse) = 0 Then

                ' DEN_NO of the first returned record fills the field that raised the event.
                ctView.Text = t_typItems(0).DEN_NO '// 売上No
              End If
          End Select

        Case radSir.Checked

          ' Same pattern with the FK03Sir lookup, which also returns DEN_NO.
          Dim t_typItems As List(Of FK03Sir.gtypFK03Sir) '// 商品返却用

          t_typItems = New List(Of FK03Sir.gtypFK03Sir)


          Select Case e.KeyCode
            Case Keys.Space, Keys.F4
              e.Handled = True
              FK03Sir.EndSansyo()
              If FK03Sir.ShowSansyo(Me, t_typItems,
                                    FK03Sir.genmFK03InitialCond_KeijoFl.Any, '//  初期.計上済み区分
                                    False, '// 明細の行を返すなら True
                                    False, '// 基本条件表示なら True
                                    FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse) = 0 Then

                ctView.Text = t_typItems(0).DEN_NO '// 仕入No
              End If
          End Select
      End Select


    Catch ex As Exception
      ' GetFrame(0) of a new StackTrace is the frame of this method, so the message names this
      ' method's type and name rather than the place inside a called method where the exception
      ' arose.
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
    Finally
      If strErrMsg <> "" Then
        ' The message box caption is the C_XLS_SHEET_NM_MEI constant.
        MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_MEI, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
      End If
    End Try
  End Sub

  '========================================================================================
  '   機能    :入力チェック  0
  '   返り値  :なし
  '   機能説明:なし
  '   備考    :なし
  '========================================================================================
  Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated
    ' After trimming From, the two fields are compared as strings. If To sorts before From, To is
    ' raised to From; an empty To also sorts before any non-empty From and is filled the same way.
    ' Numeric-looking values compare character by character: From "9" and To "10" makes To "9".
    txtDenNoFr.Text = Trim(txtDenNoFr.Text)
    '// 入力された受注番号範囲で入れ替え
    If txtDenNoTo.Text < txtDenNoFr.Text Then
      txtDenNoTo.Text = txtDenNoFr.Text
    End If
  End Sub
  '========================================================================================
  '   機能    :入力チェック  0
  '   返り値  :なし
  '   機能説明:なし
  '   備考    :なし
  '========================================================================================
  Private Sub txtDenNoTo_Validated(sender As Object, e As EventArgs) Handles txtDenNoTo.Validated
    ' Validating To only trims it; the range is corrected only when From is validated, so a To
    ' edited last can still sort before From.
    txtDenNoTo.Text = Trim(txtDenNoTo.Text)
  End Sub

  '----------------------------------------------------------------------------------------
  '初期表示時の処理(INIファイルから値を読み込む)
  '----------------------------------------------------------------------------------------
  '戻り値:0     →処理成功
  '      :0以外 →処理異常
  '----------------------------------------------------------------------------------------
  Private Function ReadIni() As Integer
    Dim strErrMsg As String = "" 'エラーメッセージ
    ' rtnCTL stays -255 unless every step completes and reaches rtnCTL = 0, so any exception makes
    ' the function return -255.
    Dim rtnCTL As Integer = -255 '戻り値
    Dim strIniValue = ""

    Try
      '基準
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Kijun", strIniValue) = 0 Then
        Select Case strIniValue
          Case "Jyu" : radJyu.Checked = True
          Case "Uri" : radUri.Checked = True
          Case "Htu" : radHtu.Checked = True
          Case "Sir" : radSir.Checked = True
          Case Else : 'そのまま
        End Select
      Else
        '初期値
        radJyu.Checked = True
      End If

      '関連伝票
      '// 受注
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayJyu", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkJyu.Checked = True
      Else
        chkJyu.Checked = False
      End If
      '// 売上
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayUri", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkUri.Checked = True
      Else
        chkUri.Checked = False
      End If
      '// 発注
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayHtu", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHtu.Checked = True
      Else
        chkHtu.Checked = False
      End If
      '// 仕入
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelaySir", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkSir.Checked = True
      Else
        chkSir.Checked = False
      End If
      '// 出庫
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelaySyukko", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkSyukko.Checked = True
      Else
        chkSyukko.Checked = False
      End If
      '// 進捗
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayPrd", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkPrd.Checked = True
      Else
        chkPrd.Checked = False
      End If

      '他関連
      '// 裁断指示書
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayCut", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkCut.Checked = True
      Else
        chkCut.Checked = False
      End If
      '// 加工指示書
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RelayKakou", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkKakou.Checked = True
      Else
        chkKakou.Checked = False
      End If

      '表示
      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HdTokSir", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_HdTokSir.Checked = True
      Else
        chkHyoji_HdTokSir.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HinNm", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_HinNm.Checked = True
      Else
        chkHyoji_HinNm.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LineNo", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_LineNo.Checked = True
      Else
        chkHyoji_LineNo.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sur", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_Sur.Checked = True
      Else
        chkHyoji_Sur.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_TankaKin", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_TankaKin.Checked = True
      Else
        chkHyoji_TankaKin.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LotNo", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_LotNo.Checked = True
      Else
        chkHyoji_LotNo.Checked = False
      End If

      If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sunpou", strIniValue) = 0 AndAlso strIniValue = "1" Then
        chkHyoji_Sunpou.Checked = True
      Else
        chkHyoji_Sunpou.Checked = False
      End If

      ' Reached only when every read above completed without an exception.
      rtnCTL = 0
    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
    Finally
      If strErrMsg <> "" Then
        MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_MEI, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
      End If
    End Try
    Return rtnCTL
  End Function

  '----------------------------------------------------------------------------------------
  '処理終了時の処理(INIファイルに値を書き込む)
  '----------------------------------------------------------------------------------------
  '戻り値:0     →処理成功
  '      :0以外 →処理異常
  '----------------------------------------------------------------------------------------
  Private Function WriteIni() As Integer
    ' WriteIni mirrors ReadIni key by key, writing "1" or "0" for each checkbox so that the next
    ' ReadIni finds every key. The results of Com05_IniSet are not checked, so rtnCTL becomes 0
    ' unless an exception is thrown.
    Dim strErrMsg As String = "" 'エラーメッセージ
    Dim rtnCTL As Integer = -255 '戻り値

    Try
      '基準
      Select Case True
        Case radJyu.Checked : Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Kijun", "Jyu")
        Case radUri.Checked : Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Kijun", "Uri")
        Case radHtu.Checked : Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Kijun", "Htu")
        Case radSir.Checked : Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Kijun", "Sir")
        Case Else
          Exit Select
      End Select

      '関連伝票も個別に
      '// 受注
      If chkJyu.Checked = True Then
        ' Writing "0" explicitly, not skipping the key, makes ReadIni's rule produce an unchecked
        ' box either way.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayJyu", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayJyu", "0")
      End If
      '// 売上
      If chkUri.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayUri", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayUri", "0")
      End If
      '// 発注
      If chkHtu.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayHtu", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayHtu", "0")
      End If
      '// 仕入
      If chkSir.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelaySir", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelaySir", "0")
      End If
      '// 出庫
      If chkSyukko.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelaySyukko", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelaySyukko", "0")
      End If
      '// 進捗
      If chkPrd.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayPrd", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayPrd", "0")
      End If

      '他関連
      '// 裁断指示書
      If chkCut.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayCut", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayCut", "0")
      End If
      '// 加工指示書
      If chkKakou.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayKakou", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RelayKakou", "0")
      End If

      '表示
      If chkHyoji_HdTokSir.Checked = True Then
        ' The display options are written under the same Hyoji_ key names that ReadIni reads.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HdTokSir", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HdTokSir", "0")
      End If

      If chkHyoji_HinNm.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HinNm", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_HinNm", "0")
      End If

      If chkHyoji_LineNo.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LineNo", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LineNo", "0")
      End If

      If chkHyoji_Sur.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sur", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sur", "0")
      End If

      If chkHyoji_TankaKin.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_TankaKin", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_TankaKin", "0")
      End If

      If chkHyoji_LotNo.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LotNo", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_LotNo", "0")
      End If

      If chkHyoji_Sunpou.Checked = True Then
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sunpou", "1")
      Else
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyoji_Sunpou", "0")
      End If

      ' Set only when all writes completed without an exception.
      rtnCTL = 0

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
    Finally
      If strErrMsg <> "" Then
        MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_MEI, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
      End If
    End Try
    ' The caller gets 0 on success and -255 after an exception that was already shown to the user.
    Return rtnCTL
  End Function


  '========================================================================================
  '   機能    :基準の切替時に関連伝票・伝票書式・取引先入力を設定する
  '   返り値  :なし
  '   機能説明:なし
  '   備考    :なし
  '========================================================================================
  Private Sub radTaisyo_CheckedChanged(sender As Object, e As EventArgs) _
              Handles radJyu.CheckedChanged,
                      radUri.CheckedChanged,
                      radHtu.CheckedChanged,
                      radSir.CheckedChanged

    ' The handler is wired to all four radio buttons and can run more than once per switch. It
    ' reads the current radio states, not sender, so each run produces the same result for the
    ' same selection.
    If radJyu.Checked = True Then

      lblDenNo_Title.Text = "受注No" : lblDenYmd_Title.Text = "受注日"
      '// 受注関連
      chkJyu.Enabled = False : chkJyu.Checked = False
      ' For each basis, the checkbox of the basis's own slip type is disabled and unchecked, and
      ' the rest get fixed defaults. Any values loaded by ReadIni before this event are replaced.
      chkUri.Enabled = True : chkUri.Checked = True
      chkHtu.Enabled = True : chkHtu.Checked = False
      chkSir.Enabled = True : chkSir.Checked = False
      chkPrd.Enabled = True : chkPrd.Checked = False
      chkSyukko.Enabled = True : chkSyukko.Checked = False
      chkCut.Enabled = True : chkCut.Checked = False
      chkKakou.Enabled = True : chkKakou.Checked = False

      '// 伝票書式
      txtDenNoFr.Format = "Aa9"
      ' "9" limits the number fields to digits, while "Aa9" also admits letters.
      txtDenNoTo.Format = "Aa9"

    ElseIf radUri.Checked = True Then

      lblDenNo_Title.Text = "売上No" : lblDenYmd_Title.Text = "売上日"
      '// 受注関連
      chkJyu.Enabled = True : chkJyu.Checked = True
      chkUri.Enabled = False : chkUri.Checked = False
      chkHtu.Enabled = False : chkHtu.Checked = False
      chkSir.Enabled = True : chkSir.Checked = False
      chkPrd.Enabled = False : chkPrd.Checked = False
      chkSyukko.Enabled = False : chkSyukko.Checked = False
      chkCut.Enabled = False : chkCut.Checked = False
      chkKakou.Enabled = False : chkKakou.Checked = False

      '// 伝票書式
      txtDenNoFr.Format = "9"
      txtDenNoTo.Format = "9"

    ElseIf radHtu.Checked = True Then

      lblDenNo_Title.Text = "発注No" : lblDenYmd_Title.Text = "発注日"
      '// 受注関連
      chkJyu.Enabled = True : chkJyu.Checked = True
      chkUri.Enabled = False : chkUri.Checked = False
      chkHtu.Enabled = False : chkHtu.Checked = False
      chkSir.Enabled = True : chkSir.Checked = True
      chkPrd.Enabled = False : chkPrd.Checked = False
      chkSyukko.Enabled = False : chkSyukko.Checked = False
      chkCut.Enabled = False : chkCut.Checked = False
      chkKakou.Enabled = False : chkKakou.Checked = False

      '// 伝票書式
      txtDenNoFr.Format = "Aa9"
      txtDenNoTo.Format = "Aa9"

    Else

      lblDenNo_Title.Text = "仕入No" : lblDenYmd_Title.Text = "仕入日"
      '// 受注関連
      chkJyu.Enabled = True : chkJyu.Checked = False
      chkUri.Enabled = True : chkUri.Checked = False
      chkHtu.Enabled = True : chkHtu.Checked = True
      chkSir.Enabled = False : chkSir.Checked = False
      chkPrd.Enabled = False : chkPrd.Checked = False
      chkSyukko.Enabled = False : chkSyukko.Checked = False
      chkCut.Enabled = False : chkCut.Checked = False
      chkKakou.Enabled = False : chkKakou.Checked = False

      '// 伝票書式
      txtDenNoFr.Format = "9"
      txtDenNoTo.Format = "9"

    End If

    ' For radHtu and radSir, txtTokskCd is cleared, made read-only and removed from the Tab order.
    ' For radJyu and radUri, the same is done to txtSirskCd, and the other code field is made
    ' editable again.
    Select Case True
      Case radHtu.Checked, radSir.Checked
        ' CdCheck runs after the text is cleared, so the control re-evaluates its now-empty code.
        txtTokskCd.ReadOnly = True : txtTokskCd.TabStop = False : txtTokskCd.Text = "" : txtTokskCd.CdCheck()
        txtSirskCd.ReadOnly = False : txtSirskCd.TabStop = True
      Case radJyu.Checked, radUri.Checked
        txtSirskCd.ReadOnly = True : txtSirskCd.TabStop = False : txtSirskCd.Text = "" : txtSirskCd.CdCheck()
        txtTokskCd.ReadOnly = False : txtTokskCd.TabStop = True
      Case Else
        Exit Select
    End Select

    '// 伝票番号をクリア
    Me.txtDenNoFr.Text = ""
    ' Both number fields are cleared after the format change, so a number entered under the
    ' previous basis is not carried over to the new one.
    Me.txtDenNoTo.Text = ""

  End Sub

  '=========================================================================================
  '   機能    :子コントロールのドロップダウンにドロップを許可する設定
  '   返り値  :なし
  '   機能説明:なし
  '   備考    :なし
  '=========================================================================================
  Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
    ' ParamArray lets the recursive call pass a single container. Only Panel and GroupBox children
    ' are descended into; other kinds of nested containers are not searched.
    For iLoop As Integer = 0 To PI_Container.Length - 1
      For Each ctl As Control In PI_Container(iLoop).Controls
        Select Case True
          Case TypeOf ctl Is Ctl_GcColorText
            With CType(ctl, Ctl_GcColorText)
              'ドロップダウンボタンを表示している場合のみとする
              If .SideButtons.Count > 0 Then
                ' The Count check guards the index, and only the first side button decides whether
                ' the dropdown accepts drops.
                If .SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                  .DropDown.AllowDrop = True
                End If
              End If
            End With

          ' Ctl_GcColorText is matched first, so even if it has child controls it is never
          ' descended into.
          Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
            If ctl.HasChildren Then InitChildCtrlAllowDrop(ctl)
        End Select
      Next
    Next
  End Sub


  '========================================================================================
  '   機能    :EnterキーをTabとして認識させる  0
  '   返り値  :なし
  '   機能説明:なし
  '   備考    :なし
  '========================================================================================
  Private Sub txtDenNoFr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDenNoFr.KeyPress, txtDenNoTo.KeyPress

    ' The full-width space comes from IME input, which KeyDown does not report as Keys.Space, so
    ' it is translated here into the same Space lookup.
    If e.KeyChar = "　" Then
      ' Handled suppresses the character, so the full-width space is not inserted into the number
      ' field.
      e.Handled = True                                                                          'キーを無効にする
      Dim e2 As New KeyEventArgs(Keys.Space)                                                    'スペースキーが押されたことにする

      '各テキストボックスで伝票番号検索を行う。
      Select Case CType(sender, Control).Name
        ' The handler is wired only to these two fields, so the Else branch applies only if the
        ' method is called from elsewhere.
        Case txtDenNoFr.Name, txtDenNoTo.Name
          txtDenNo_KeyDown(sender, e2)
        Case Else
          'プルダウンボタンが選択されたテキストボックス以外なら何もしない。
          Exit Select
      End Select

    End If
  End Sub

  ''' <summary>
  ''' Builds a dimension string from one row. Each referenced column must hold a non-null value,
  ''' because CType on DBNull throws. Non-zero values are joined with " x "; the if/else pairs only
  ''' decide whether a separator comes first.
  ''' </summary>
  Private Function MakeSunpouMoji(ByVal PI_dr As DataRow) As String

    Dim intSunpouHyoji As Integer
    Dim enmJurKeiFl As FKDef.genmJurKeiFl
    Dim decSunpou(3) As Decimal    '入数(受注:個数,入数,丈,長さ)
    Dim strSunpouMoji As String = ""

    ' SUNPOU_INJI_FL 0 selects the SUNPOU_1 to SUNPOU_4 layout; any other value uses KIKAKU plus
    ' SUNPOU_4.
    intSunpouHyoji = CType(PI_dr("SUNPOU_INJI_FL"), Integer)
    enmJurKeiFl = CType(PI_dr("JUR_KEI_FL"), FKDef.genmJurKeiFl)

    If intSunpouHyoji = 0 Then
      decSunpou(0) = CType(PI_dr("SUNPOU_1"), Decimal)
      decSunpou(1) = CType(PI_dr("SUNPOU_2"), Decimal)
      decSunpou(2) = CType(PI_dr("SUNPOU_3"), Decimal)
      decSunpou(3) = CType(PI_dr("SUNPOU_4"), Decimal)
      '寸法文字生成（各寸法に値が設定されている場合）
      If decSunpou(0) <> 0 Then
        ' Str of a positive Decimal has a leading space. After formatting, TrimEnd removes
        ' trailing zeros and then a trailing dot: a formatted "1.50" becomes "1.5" and "30.00"
        ' becomes "30".
        strSunpouMoji &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(0)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
      End If

      ' A zero dimension is skipped without leaving a gap. With SUNPOU_1 = 0, SUNPOU_2 = 2,
      ' SUNPOU_3 = 0 and SUNPOU_4 = 5 on a non-Coil row, the result is "2 x 5" when each value is
      ' formatted with trailing ".00".
      If strSunpouMoji <> "" Then
        If decSunpou(1) <> 0 Then
          strSunpouMoji &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(1)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
        End If
      Else
        If decSunpou(1) <> 0 Then
          strSunpouMoji &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(1)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
        End If
      End If

      If strSunpouMoji <> "" Then
        If decSunpou(2) <> 0 Then
          strSunpouMoji &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(2)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
        End If
      Else
        If decSunpou(2) <> 0 Then
          strSunpouMoji &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(2)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
        End If
      End If

      ' For a Coil row, SUNPOU_4 is ignored and " xC" is appended, even when no earlier dimension
      ' was written, which gives " xC" with a leading space.
      If enmJurKeiFl = FKDef.genmJurKeiFl.Coil Then
        strSunpouMoji &= " xC"
      Else
        If strSunpouMoji <> "" Then
          If decSunpou(3) <> 0 Then
            strSunpouMoji &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(3)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
          End If
        Else
          If decSunpou(3) <> 0 Then
            strSunpouMoji &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(decSunpou(3)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
          End If
        End If
      End If

    Else
      ' KIKAKU is used trimmed, and an all-blank KIKAKU adds nothing.
      If CType(PI_dr("KIKAKU"), String).Trim <> "" Then
        strSunpouMoji &= CType(PI_dr("KIKAKU"), String).Trim
      End If
      ' SUNPOU_4 is added only when non-zero, with " x " before it only if KIKAKU was written. It
      ' is converted to String before Str and then formatted and trimmed like the other
      ' dimensions.
      If CType(PI_dr("SUNPOU_4"), Decimal) <> 0 Then
        If strSunpouMoji <> "" Then
          strSunpouMoji &= " x "
        End If
        'ミニマム文字列生成（長さ,数量をスペース区切りした文字列）
        strSunpouMoji &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(CType(PI_dr("SUNPOU_4"), String)), 2)).TrimEnd(New Char() {"0"c}).TrimEnd(New Char() {"."c})
      End If
    End If

    ' If every value is zero or blank, the result is an empty string, except for the Coil case.
    Return strSunpouMoji


  End Function

End Class
