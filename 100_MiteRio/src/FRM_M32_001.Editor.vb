' Handles in-place editing of the spdMaster grid by moving one floating input control onto the
' active cell and then writing its value back. SetEditor uses m_curCol to choose m_curEditor for
' the cell at m_curRow/m_curCol. For most columns it copies the length, IME and format settings
' from the matching detail-panel control, so a few shared editors can serve many columns.
' HideEditor calls CellUpdateFromEditor to commit the value, hides the editor and clears
' m_curEditor. SetEditor must therefore run first, and m_curRow/m_curCol must not move in between.
' When a value changes, CellUpdateFromEditor marks the row, updates dependent columns, adds a row
' at the end of the grid if needed and switches the form mode. SetLineBackColor separately locks
' and colours a row according to its column 1 flag.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System
Imports System.Windows.Forms
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Calendar
Imports MiteRio.FK02
Imports System.Runtime.InteropServices


Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

    'ItiranBeforeChangedで取得

    ''' <summary>
    ''' 編集前セルエディタ設定
    ''' 編集前処理実施
    ''' </summary>
    Private Sub SetEditor()
        '明細部の選択したセルによりフォーカスを置くべきコントロールを設定する

        '編集可否判断
        If SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            ' A cell that cannot be edited gets no editor, so a later HideEditor or
            ' CellUpdateFromEditor call finds Nothing and writes nothing.
            m_curEditor = Nothing
            Exit Sub
        End If

        ' The AllowSpace reset is needed because columns 83, 87, 88, 90, 93 and 94 copy AllowSpace
        ' from their source control. Without it, their setting would stay on txtItiranStr for the
        ' next text column, for example column 89, which does not copy it.
        txtItiranStr.AllowSpace = AllowSpace.Both '20130305

        Select Case m_curCol
            Case 2                              '学校CD、得意先NO
                ' The code column gets an editor only while column 110 is empty. Column 110 is the
                ' column the code's own comment later treats as the customer number, so once it is
                ' filled the code can no longer be changed from the grid.
                If spdMaster.ActiveSheet.Cells(m_curRow, 110).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            Case 3                              '得意先名1
                ' txtItiranStr is a single box shared by all text columns, so each case copies
                ' MaxLength, ImeMode and Format from the panel control for that column. Grid input
                ' then follows the same limits as the panel.
                With txtNm1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                ' txtItiranKm is cleared and set up as the katakana reading output of
                ' txtItiranStr, so it collects the reading of the name as it is typed. After a
                ' change, the column 3 handling in CellUpdateFromEditor appends that reading to
                ' column 7.
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(
                    txtItiranStr, New GrapeCity.Win.Editors.ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.FullWidthKatakana)) '20130722

            Case 4                              '得意先名2
                With txtNm2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                ' The same reading output is set up for column 4, but only the column 3 follow-up
                ' in CellUpdateFromEditor copies txtItiranKm into the grid.
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(
                       txtItiranStr, New GrapeCity.Win.Editors.ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.FullWidthKatakana)) '20130722

            Case 5                              '系統区分
                ' This combo is written back as trimmed text only. Unlike the other list columns,
                ' no Tag code goes to the column on its left.
                m_curEditor = cboItiranKeisyoNm '20150424             

            Case 6                              '備考
                With txtRm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 7                              '漢字名称
                With txtKm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 8                              '郵便番号
                With txtPostNo
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 9                              '住所1
                With txtAdr1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 10                             '住所2
                With txtAdr2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 11                             '電話番号
                With txtTelno
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 12                             'FAX
                With txtFaxno
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With

                m_curEditor = txtItiranStr

            Case 13                             'EMail
                With txtMail
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 14                         '+++特殊処理+++
                'URL
                With txtUrl
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 15                             '備考
                With txtBikou
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 16                             '備考2
                With txtBikou2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 17                             '備考3
                With txtBikou3
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            ' All five flag columns, 18 through 22, borrow their limits from txtTokskKbn1.
            Case 18 To 22                       '得意先区分１～５ (0:使用するがOFF   1:使用するがON）
                With txtTokskKbn1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 24                             '対象言語
                ' SetItiranCboList fills cboItiranCombo for this row and column before the combo
                ' is shown. On commit, the display text goes to this column and the selected
                ' item's Tag goes to the column on its left.
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 25                             '得意先分類
                ' A single master-code box is retargeted for each column through orgTargetMaster.
                ' On commit it is validated with CdCheck, and the looked-up name goes into the
                ' column on the right.
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 27                             '担当者
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 103                            '地区
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            ' For column 44 the looked-up name is not written to column 45. Instead, a change here
            ' reloads dependent fields through ReadOyaIzonKoumoku.
            Case 44                            '請求先（得意先コード）
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 45                            '入金グループコード
                '　　　　(グループコマンド設定)
                cboItiranNyukinGrpKbn.ImeMode = cboNyukinGrpKbn.ImeMode
                cboItiranNyukinGrpKbn.MaxLength = cboNyukinGrpKbn.MaxLength
                m_curEditor = cboItiranNyukinGrpKbn

            Case 47                             '締め日
                ' CellUpdateFromEditor skips every combo write-back for column 47. This column's
                ' text is rebuilt by CreateSimeTypeString whenever column 44 changes.
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 65, 67                         '基準日（月掛）、請求書発行基準日
                ' The date editor's digits are compared with the cell text after its slashes are
                ' removed, and the value is stored through Com06_DayFmt.
                m_curEditor = txtItiranDate

            Case 66                             '予算（月額）
                With txtYsn_t_gak
                    ' The numeric editor takes its integer and decimal digit counts and its
                    ' min/max bounds from the panel control, so grid input is limited to the same
                    ' range.
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 68                             '予算（利益）
                With txtYsn_r_gak
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            ' These list columns each keep their code in the column just before them. For example,
            ' committing column 32 writes the text to 32 and the item Tag to 31.
            Case 32, 34, 36, 38, 40, 70, 72, 74, 96, 98
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 41                             '掛け率
                With txtTkaKakeRate
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 99                            '輸送係
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Unsou
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 101                            '送付先
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Soufu
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 75                             '手形ｻｲﾄ
                With txtTegataSite
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 76                             '請求書発行口座
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Koza
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 29                            '得意先ランク
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskRank
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 78                             '仕入先（外貨）得意先
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                ' Column 78 is the only master-code column that sets m_SeqSansyoGamen to True.
                txtItiranMstCd.m_SeqSansyoGamen = True
                m_curEditor = txtItiranMstCd

            Case 80                             '弥生（得意先CD）
                ' Columns 80, 81 and 82 each have their own editor, and CellUpdateFromEditor
                ' stores their text untrimmed, so leading and trailing spaces are kept.
                m_curEditor = txtItiranYayoiHjo

            Case 81                            '奉行（取引先CD）
                m_curEditor = txtItiranBugyoTorisk

            Case 82                             '大臣（得意先CD）
                m_curEditor = txtItiranDaijinHjo

            Case 83                             '依頼人名
                With txtIraininNm
                    ' From here on, some text columns also copy AllowSpace, replacing the Both
                    ' value set at the top.
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            ' No editor is assigned for column 84, so m_curEditor keeps whatever it held when
            ' SetEditor was called.
            Case 84                             '支払不要

            Case 86                             '口座区分
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 87                             '銀行コード
                With txtJidoBankCd
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 88                             '銀行名称
                With txtJidoBankNm
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 89                             '支店コード
                ' Column 89 does not copy AllowSpace, so it keeps the Both value set at the top of
                ' the method.
                With txtJidoSitenCd
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 90                             '支店名称
                With txtJidoSitenNm
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 92                             '預金種目コード
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 93                             '口座番号
                With txtJidoKozaNo
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 94                             '口座名儀
                With txtJidoMeigi
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 43, 106                        '系統コード区分、自動支払方法区分
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case Else
                ' Any column not listed gets no editor, just like a locked cell.
                m_curEditor = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' 選択中のセルエディタを非表示にする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        ' An empty strMsg means no error. The Finally block shows a message only when an exception
        ' filled strMsg.
        Dim strMsg As String = ""

        Try
            ' Without an active editor there is nothing to commit or hide.
            If m_curEditor Is Nothing Then
                '処理しない
            Else
                '更新前処理
                CellUpdateFromEditor()

                'コントロールの入力終了時処理
                Me.ActiveControl = spdMaster
                ' The value is committed first, while the editor still holds it. Focus is then
                ' moved to the grid before hiding, so the editor is not hidden while it has focus.
                m_curEditor.Hide()

                '一覧表をフォーカスセット
                If PI_SpdFocus Then
                    ' Focus goes back to the grid only when PI_SpdFocus is True, which is the
                    ' default.
                    Me.ActiveControl = spdMaster
                End If

                'エディタをクリア
                m_curEditor = Nothing
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            With (New StackTrace).GetFrame(0)
                ' The message combines the exception text with the declaring type and name of the
                ' method at frame 0 of a new StackTrace.
                strMsg = ex.Message + vbCrLf + vbCrLf + .GetMethod.ReflectedType.ToString + vbCrLf + .GetMethod.Name
            End With
        Finally
            If strMsg <> "" Then
                ' The warning box is raised in Finally, so an error is reported to the user
                ' instead of passing to the caller.
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 選択中セルに入力コントロールの入力内容を反映する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()

        Dim strMsg As String = ""
        ' blnUpdFlg is set only when the grid value actually differs. All follow-ups below, such
        ' as row marking, dependent columns, row adding and the mode change, depend on it.
        Dim blnUpdFlg As Boolean = False

        Try
            ' Without an editor there is no source value, so the method returns before touching
            ' the grid.
            If m_curEditor Is Nothing Then Exit Sub

            '編集スタート(エディタのイベントが発生しない可能性があるため）
            Me.ActiveControl = txtPostNo
            ' Focus is moved to a different control first, so giving focus to the editor is a real
            ' focus change even if the editor already had it.
            Me.ActiveControl = m_curEditor

            Dim spdSheet As SheetView = spdMaster.ActiveSheet

            ' Select Case True picks the first TypeOf test that matches, so the order of the cases
            ' decides which write-back rules apply to an editor.
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    Dim cbo As Ctl_GcColorCombo = DirectCast(m_curEditor, Ctl_GcColorCombo)
                    ' Combos on column 47 are never written here. Columns 5 and 45 store plain
                    ' text, and every other combo compares and stores its Tag code in the column
                    ' on its left.
                    If m_curCol <> 47 Then
                        If m_curCol = 5 OrElse m_curCol = 45 Then
                            If spdSheet.Cells(m_curRow, m_curCol).Text <> Trim(cbo.Text) Then
                                blnUpdFlg = True
                                spdSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                            End If
                        Else
                            ' The change test compares codes, not display text. A new item with
                            ' the same Tag therefore counts as unchanged, and neither column is
                            ' rewritten.
                            If spdSheet.Cells(m_curRow, m_curCol - 1).Text <> CStr(cbo.SelectedItem.Tag) Then
                                blnUpdFlg = True
                                spdSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                spdSheet.Cells(m_curRow, m_curCol - 1).Text = CStr(cbo.SelectedItem.Tag)
                            End If
                        End If
                    End If

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    ' The cell stores a slash-formatted date and the editor holds plain digits.
                    ' Removing the slashes before comparing lets the same date count as unchanged.
                    If Replace(Trim(spdSheet.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                        blnUpdFlg = True
                        spdSheet.Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                    End If

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    ' Commas are removed before comparing, so a cell showing "1,234" and an editor
                    ' holding "1234" count as equal and nothing is written.
                    If Replace(Trim(spdSheet.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        blnUpdFlg = True
                        spdSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                Case Else
                    ' For the master-code box, the code is validated and its name filled in before
                    ' the generic text comparison below runs.
                    If m_curEditor.Name = "txtItiranMstCd" Then
                        '編集前セルエディタ設定と同じIF文条件の場合はスルー
                        If Not (m_curCol = 44 And spdSheet.Cells(m_curRow, 110).Text = "" And spdSheet.Cells(m_curRow, 2).Text = m_curEditor.Text) Then
                            ' CdCheck fills m_Nm1 and m_Rm, which are written into the next column
                            ' below.
                            txtItiranMstCd.CdCheck() '正規性チェック

                            If m_curCol <> 44 Then
                                ' Column 76 puts m_Nm1 into column 77. Every other master-code
                                ' column puts m_Rm into its right-hand column, so column 25 fills
                                ' 26 and column 99 fills 100.
                                If m_curCol = 76 Then '20121122
                                    spdSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Nm1
                                Else
                                    spdSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                                End If
                            End If
                        End If
                    End If

                    ' Every editor handled by this Else branch, including the master-code box,
                    ' falls through to this trimmed text comparison.
                    If Trim(spdSheet.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        blnUpdFlg = True
                        If m_curEditor Is txtItiranYayoiHjo OrElse m_curEditor Is txtItiranBugyoTorisk OrElse m_curEditor Is txtItiranDaijinHjo Then
                            spdSheet.Cells(m_curRow, m_curCol).Text = m_curEditor.Text
                        ElseIf m_curEditor Is txtItiranBugyoHjo Then
                            ' This value is left-padded to four characters, so "12" is stored as "
                            ' 12" and "12345" is stored unchanged.
                            spdSheet.Cells(m_curRow, m_curCol).Text = m_curEditor.Text.PadLeft(4)
                        Else
                            spdSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If
                    End If
            End Select

            ' Setting m_chgCol to "1" and colouring the row header marks the row as changed.
            If blnUpdFlg Then
                '更新フラグ設定
                spdSheet.Cells(m_curRow, m_chgCol).Value = "1"
                '行色設定
                spdSheet.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow


                '＜チェック＞
                Select Case m_curCol
                    ' Column 2: when the column 42 flag is 1, the newly entered code is also
                    ' copied into column 44.
                    Case 2
                        '仮得意先→本得意先場合（仮得意先フラグＯＦＦの場合）、該当行の請求先に本得意先コードをセット
                        If CType(spdSheet.Cells(m_curRow, 42).Value, Int32) = 1 Then
                            spdSheet.Cells(m_curRow, 44).Text = m_curEditor.Text
                        End If

                    ' Column 3: the name is copied into the m_rmCol column only if that column is
                    ' blank, so an existing value there is never overwritten.
                    Case 3
                        '備考1が未入力のときに、備考1へ入力したものを転記する
                        If Trim(m_curEditor.Text) <> "" And Trim(spdSheet.Cells(m_curRow, m_rmCol).Text) = "" Then
                            txtRm.Text = Trim(m_curEditor.Text)
                            spdSheet.Cells(m_curRow, m_rmCol).Text = txtRm.Text
                        End If
                        ' The collected reading is appended to column 7 rather than replacing it.
                        ' If column 7 holds "ア" and the reading is "イ", the result is "アイ".
                        txtItiranKm.Text = spdSheet.Cells(m_curRow, 7).Text & txtItiranKm.Text
                        spdSheet.Cells(m_curRow, 7).Text = txtItiranKm.Text
                        '得意先NOが未入力なら
                        If spdSheet.Cells(m_curRow, 110).Text = "" Then
                            '弥生（得意先CD)に得意先名1をセットする
                            txtYayoiHjo.Text = Trim(m_curEditor.Text)
                            ' While column 110 is empty, column 80 follows the trimmed name
                            ' through txtYayoiHjo.
                            spdSheet.Cells(m_curRow, 80).Text = txtYayoiHjo.Text
                        End If

                    Case 43
                        ' Column 43: the row's cell locks are reapplied first. If that fails, the
                        ' method exits with strMsg set, the follow-ups below are skipped, and
                        ' Finally shows the message.
                        If SetSpdCellLock_ByLine(m_curRow, m_curRow, strMsg) < 0 Then Exit Sub    'セルのロック制御

                        ' A column 42 value of 0 clears columns 44, 78 and 79. Any other value
                        ' copies the row's code from column 2 into column 44.
                        If CType(spdSheet.Cells(m_curRow, 42).Value, Int32) = 0 Then
                            '使用チェックが「未使用」なら該当行の請求先をクリア
                            spdMaster.ActiveSheet.Cells(m_curRow, 44).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 78).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 79).Text = ""
                        Else
                            '使用チェックが「使用する」なら該当行の請求先に得意先コードをセット
                            spdMaster.ActiveSheet.Cells(m_curRow, 44).Text = spdMaster.ActiveSheet.Cells(m_curRow, 2).Text
                        End If

                    Case 44
                        '請求先に１件以上データがであれば書きかえ可能にする
                        If spdSheet.Cells(m_curRow, 44).Text <> "" Then
                            ' A non-empty column 44 reloads dependent fields for that code. A
                            ' failure exits early, and the error in strMsg is shown by Finally.
                            If ReadOyaIzonKoumoku(spdSheet.Cells(m_curRow, 44).Text, m_curRow, strMsg) < 0 Then Exit Sub
                            ' Column 47 is rebuilt from the row after the reload, because the
                            ' combo write-back skips that column.
                            spdSheet.Cells(m_curRow, 47).Text = CreateSimeTypeString(m_curRow)
                        End If

                    Case 86
                        If SetSpdCellLock_ByLine(m_curRow, m_curRow, strMsg) < 0 Then Exit Sub    'セルのロック制御

                        ' Column 86: when column 85 is 0, the bank fields in columns 87 to 90, 93
                        ' and 94 are cleared. Column 92 is left as it is.
                        If CType(spdSheet.Cells(m_curRow, 85).Value, Int32) = 0 Then
                            spdMaster.ActiveSheet.Cells(m_curRow, 87).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 88).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 89).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 90).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 93).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 94).Text = ""
                        End If
                End Select

                '最終行なら行追加
                If m_curRow = spdSheet.RowCount - 1 Then
                    ' Editing the last row appends a new one, so another empty row follows the row
                    ' just filled.
                    SpdAddRow()
                End If

                ' A change to the code or either name column refreshes the name display for this
                ' row through SetCurrentName.
                If m_curCol = 2 Or m_curCol = 3 Or m_curCol = 4 Then
                    '現在表示している得意先コード・得意先名１・得意先名２を更新
                    SetCurrentName(m_curRow)
                End If

                '修正モード（一覧にて変更）へ
                SubChangeMode(MyMode.ItiranChanged)

            End If

            ' The local reference is released. The sheet itself is still owned by spdMaster.
            spdSheet = Nothing

        Catch ex As Exception
            '例外が発生した時の処理
            With (New StackTrace).GetFrame(0)
                strMsg = ex.Message + vbCrLf + vbCrLf + .GetMethod.ReflectedType.ToString + vbCrLf + .GetMethod.Name
            End With
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 更新モードに従って行の背景色を設定する
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        Dim strMsg As String = ""

        Try
            With spdMaster.ActiveSheet
                ' A true column 1 flag marks the row as dead. Columns 2 to the last become
                ' uneditable-skip, get spdDeathRowBackColor, and the row header gets the changed
                ' colour.
                If CBool(.Cells(PI_Row, 1).Value) Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 2, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, 2, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    .RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow
                Else
                    'セルのロック制御
                    If SetSpdCellLock(PI_Row, PI_Row, strMsg) < 0 Then Exit Sub
                End If
            End With

        Catch ex As Exception
            '例外が発生した時の処理
            With (New StackTrace).GetFrame(0)
                ' The error text is built the same way as in the other handlers: the exception
                ' message plus the type and name of the current method.
                strMsg = ex.Message + vbCrLf + vbCrLf + .GetMethod.ReflectedType.ToString + vbCrLf + .GetMethod.Name
            End With
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
