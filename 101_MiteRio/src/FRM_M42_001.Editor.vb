' Handles in-place editing of the supplier grid spdMaster by placing one shared editor control
' over the active cell and writing its value back afterwards. SetEditor reads m_curRow and
' m_curCol, picks an editor for that column, copies input limits onto it from the matching detail
' control, and stores it in m_curEditor. CellUpdateFromEditor later reads the same three fields,
' writes the editor's value into the cell, marks the row as changed and updates dependent columns.
' HideEditor commits through CellUpdateFromEditor, hides the editor and clears m_curEditor, so
' SetEditor must run before either of them does anything. SetLineBackColor locks and greys out
' rows flagged as unusable.
Imports FarPoint.Win.Spread

Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    '//////////////////////////////////////////////////////////////
    '//　[共通] 作成補助項目
    '//////////////////////////////////////////////////////////////
    'Spread 編集開始時の 行・列

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''     スプレッド編集時にエディタの設定 </summary>
    '''
    ''' <remarks></remarks>
    '''---------------------------------------------------------------------------------------
    Private Sub SetEditor()
        '------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------
        Dim bChk As Boolean     '//汎用変数

        '------------------------------------------------------------
        '   明細データ書込不可なら Exit
        '------------------------------------------------------------
        bChk = SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol)
        ' A non-editable cell leaves m_curEditor as Nothing, so a later HideEditor or
        ' CellUpdateFromEditor exits at once and nothing is written to the cell.
        If bChk = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        '------------------------------------------------------------
        '   グリッド項目内容設定
        '------------------------------------------------------------
        Select Case m_curCol
            Case 2  '//仕入先コード
                ' The code column gets an editor only while column 99 of the row is blank; once
                ' column 99 holds text, the code cannot be changed through the grid.
                If spdMaster.ActiveSheet.Cells(m_curRow, 99).Text = "" Then
                    m_curEditor = txtItiranCd

                Else
                    m_curEditor = Nothing

                End If

            Case 3  '//仕入先名１
                ' Most text columns share txtItiranStr and copy MaxLength, ImeMode and Format from
                ' the matching detail text box, so the grid accepts the same input as the detail
                ' field. These values must be set on every call because the previous column may
                ' have left other limits.
                With txtNm1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                ' txtItiranKm is cleared and set to receive the IME reading of what is typed. In
                ' CellUpdateFromEditor, column 3 appends this reading to column 7, while column 4
                ' collects a reading that the write-back step does not use.
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(txtItiranStr, New GrapeCity.Win.Editors.ReadingStringOutput(txtItiranKm))

            Case 4  '//仕入先名２
                With txtNm2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(txtItiranStr, New GrapeCity.Win.Editors.ReadingStringOutput(txtItiranKm))

            Case 5  '//敬称
                ' The honorific combo is matched by displayed text on write-back (Case 5 there),
                ' not by item Tag like the other combos.
                m_curEditor = cboItiranKeisyoNm

            Case 6  '//仕入先略名
                With txtRm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 7  '//仕入先カナ
                With txtKm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 8  '//郵便番号
                With txtPostNo
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 9  '//住所１
                With txtAdr1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 10 '//住所２
                With txtAdr2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 11 '//電話番号
                With txtTelno
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 12 '//FAX番号
                With txtFaxno
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 13 '//E-mail
                With txtMail
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 14 '//URL
                With txtUrl
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 15  '//備考1
                With txtBikou
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 16      '//備考2
                With txtBikou2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 17      '//備考3
                With txtBikou3
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            ' Columns 18 through 22 all take their limits from txtSirskKbn1.
            Case 18, 19, 20, 21, 22
                With txtSirskKbn1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 24      '仕入先区分名
                ' SetItiranCboList fills cboItiranCombo for this row and column before it is
                ' shown. On write-back, the selected item's Tag goes into the column to the left.
                ' For example, a choice in column 24 writes its text to 24 and its Tag to 23.
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 25  '仕入先区分マスタCD
                ' One code box, txtItiranMstCd, serves every master-code column, so
                ' orgTargetMaster and m_SeqSansyoGamen are reset on each use. Column 71 is the
                ' only case that sets m_SeqSansyoGamen to True.
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 27  '担当者マスタCD
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 30      '消費税計算区分
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 31  '地区マスタCD
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 34  '使い分仕入先有無区分
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 35   '親仕入先マスタCD
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sihsk
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 37  '親仕入先締日
                SetItiranCboList(m_curRow, m_curCol) 'コンボボックスセット
                m_curEditor = cboItiranCombo

            Case 50  '支払管理項目で使われる区分項目
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 52  '支払管理項目で使われる区分項目
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 54  '支払管理項目で使われる区分項目
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 56  '支払管理項目で使われる区分項目
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 58  '支払管理項目で使われる区分項目
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 59      '換算レート
                ' Numeric columns copy the integer and decimal digit counts and the min and max
                ' values from the detail numeric box onto the shared txtItiranNum.
                With txtTkaKakeRate
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta)
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 61, 63, 65, 67
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 68      '手形サイト
                With txtTegataSite
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta)
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 69  '仕入先口座マスタCD
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Koza
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd

            Case 71  '特殊仕入先マスタCD
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                txtItiranMstCd.m_SeqSansyoGamen = True

                m_curEditor = txtItiranMstCd

            Case 73  '弥生補助科目
                ' Columns 73, 74 and 75 each have a dedicated editor, and CellUpdateFromEditor
                ' writes their text back without trimming.
                m_curEditor = txtItiranYayoiHjo

            Case 75  '奉行取引先
                m_curEditor = txtItiranBugyoTorisk

            Case 74  '大臣補助科目
                m_curEditor = txtItiranDaijinHjo

            Case 77, 79, 91
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo


            Case 80     'FB用　銀行コード
                With txtFbBankCd
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 81    'FB用　銀行名
                With txtFbBankNm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 82     'FB用　銀行カナ
                With txtFbBankkn
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 83     'FB用　支店コード
                With txtFbSitenCd
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 84     'FB用　支店名
                With txtFbSitenNm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 85     'FB用　支店カナ
                With txtFbSitenKn
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 86     'FB用　口座番号
                With txtFbKozaNo
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 88
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 89     'FB用　口座名義
                With txtFbKozaKn
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 93      '送金手数料負担区分
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 94     'FB用　手数料
                With txtFbTesuryo
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta)
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum

            Case 96      '所属部　を 一覧表示
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            ' Columns not listed here, such as 1, 23 or 26, get no editor and so cannot be edited
            ' through this path.
            Case Else
                m_curEditor = Nothing
        End Select

    End Sub

    '''=========================================================================
    '''<summary>Spreadでのデータ入力場所に移動</summary>
    '''<param name="PI_SpdFocus">(INPUT)True=Spreadにフォーカスもってゆく</param>
    '''=========================================================================
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        '------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------
        Dim wMsg As String = ""

        ' Any exception is caught and turned into a message box in Finally, and it is not rethrown
        ' to the caller.
        Try
            '------------------------------------------------------------
            '   処理対象があればセルにデータ格納
            '------------------------------------------------------------
            If m_curEditor Is Nothing Then Exit Sub
            ' The commit must happen while m_curEditor is still set, because CellUpdateFromEditor
            ' reads the editor and exits when it is Nothing.
            CellUpdateFromEditor()

            '------------------------------------------------------------
            '   入力場所をかくす
            '------------------------------------------------------------
            Me.ActiveControl = spdMaster
            ' Focus moves to the grid first, so the editor no longer holds focus when it is
            ' hidden.
            m_curEditor.Hide()

            '------------------------------------------------------------
            '   強制的にSpreadへフォーカス移動なら
            '------------------------------------------------------------
            If PI_SpdFocus = True Then Me.ActiveControl = spdMaster
            ' Clearing the field marks the value as already stored, so a repeated HideEditor or
            ' CellUpdateFromEditor does nothing.
            m_curEditor = Nothing 'エディタの格納場所を空白に(SpdKeyUp用)Spdへデータ搬入済み

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method along with the exception text.
            Dim stTrace As New StackTrace()
            Dim sf As StackFrame = stTrace.GetFrame(0)
            Dim mb As System.Reflection.MethodBase = sf.GetMethod()
            wMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString() & vbCrLf & mb.Name
        Finally
            ' wMsg is non-empty only when an exception was caught, so the message box appears only
            ' on error.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''=========================================================================
    '''<summary>エディタ内容をスプレッドに反映(行移動時)</summary>
    '''=========================================================================
    Private Sub CellUpdateFromEditor()
        '------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------
        Dim wMsg As String = ""
        ' bChk records whether any cell value changed, and it decides whether the row is marked as
        ' changed and whether the follow-up updates below run.
        Dim bChk As Boolean = False  '//汎用Bool変数

        Try
            '------------------------------------------------------------
            '   処理対象がなければ exit
            '------------------------------------------------------------
            If m_curEditor Is Nothing = True Then Exit Sub

            ' Focus passes through txtPostNo and back to the editor, so the editor goes through a
            ' leave and an enter before its Text is read.
            Me.ActiveControl = txtPostNo
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet
                '------------------------------------------------------------
                '   ドロップダウンリストなら
                '------------------------------------------------------------
                If TypeOf m_curEditor Is Ctl_GcColorCombo = True Then
                    Dim wCombo As Ctl_GcColorCombo

                    wCombo = CType(m_curEditor, Ctl_GcColorCombo)


                    ' Combo write-back differs by column. Column 37 writes nothing here, because
                    ' that cell is rebuilt from the parent supplier in Case 35 below. Column 5
                    ' compares display text. Every other combo compares its Tag with the code cell
                    ' one column to the left.
                    Select Case m_curCol
                        Case 37  '親仕入先締日のコンボ
                            '何もしとらん
                        Case 5   '敬称のコンボか？
                            If .Cells(m_curRow, m_curCol).Text <> Trim(wCombo.Text) Then
                                bChk = True
                                .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                            End If
                        Case Else  '一般コンボ
                            If .Cells(m_curRow, m_curCol - 1).Text <> CStr(wCombo.SelectedItem.Tag) Then
                                bChk = True
                                .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, m_curCol - 1).Text = CStr(wCombo.SelectedItem.Tag)
                            End If
                    End Select

                Else
                    '------------------------------------------------------------
                    '   テキストボックスで　マスタCDなら
                    '------------------------------------------------------------
                    If m_curEditor.Name = "txtItiranMstCd" Then
                        ' The code check is skipped only when column 35 is being edited, column 99
                        ' is blank, and the entered parent code equals the row's own code in
                        ' column 2.
                        If Not (m_curCol = 35 And
                            .Cells(m_curRow, 99).Text = "" And
                            .Cells(m_curRow, 2).Text = m_curEditor.Text) Then


                            ' After CdCheck, the looked-up name goes into the next column. Column
                            ' 69 receives m_Nm1, and the other master columns receive m_Rm; for
                            ' example, column 25 fills column 26. Column 35 gets no name here.
                            txtItiranMstCd.CdCheck()
                            If m_curCol <> 35 Then  '親仕入先なら除く
                                If m_curCol = 69 Then   '仕入先口座の時
                                    .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Nm1
                                Else
                                    .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                                End If
                            End If
                        End If


                    End If

                    '------------------------------------------------------------
                    '   データ比較・更新
                    '------------------------------------------------------------
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then

                        bChk = True
                        ' These three editors keep their text untrimmed in the cell, while every
                        ' other text editor stores the trimmed value.
                        If m_curEditor Is txtItiranYayoiHjo OrElse
                           m_curEditor Is txtItiranBugyoTorisk OrElse
                           m_curEditor Is txtItiranDaijinHjo Then
                            .Cells(m_curRow, m_curCol).Text = m_curEditor.Text

                        Else
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If
                    End If
                End If

                '------------------------------------------------------------
                '   テキスト変更があった場合
                '------------------------------------------------------------
                If bChk = True Then
                    ' The "1" in column m_chgCol and the row-header color mark the row as changed.
                    .Cells(m_curRow, m_chgCol).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    '------------------------------------------------------------
                    '   列ごとの関連項目処理
                    '------------------------------------------------------------
                    Select Case m_curCol

                        Case 2 '//仕入先コード → 使い分仕入先有なら親仕入先コード変更

                            ' Column 33 holds the Tag written by the column 34 combo. When it is
                            ' 1, the parent code in column 35 follows the row's own new code.
                            If CInt(.Cells(m_curRow, 33).Value) = 1 Then
                                .Cells(m_curRow, 35).Text = m_curEditor.Text
                            End If

                        Case 3
                            '略名欄を書き込んでいない時だけ
                            If Trim(m_curEditor.Text) <> "" And Trim(.Cells(m_curRow, m_rmCol).Text) = "" Then
                                txtRm.Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, m_rmCol).Text = txtRm.Text
                            End If
                            ' The collected reading is appended to the existing text of column 7.
                            ' For example, existing text "AB" plus a reading "CD" gives "ABCD".
                            txtItiranKm.Text = .Cells(m_curRow, 7).Text & txtItiranKm.Text
                            .Cells(m_curRow, 7).Text = txtItiranKm.Text

                            '弥生補助科目の初期設定
                            If .Cells(m_curRow, 99).Text = "" Then
                                ' Column 73 and txtYayoiHjo receive the name only while column 99
                                ' is blank.
                                txtYayoiHjo.Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, 73).Text = txtYayoiHjo.Text
                            End If

                        Case 34 '//使い分仕入先有無区分

                            ' Cell locks for this row are recomputed first. A negative result
                            ' exits, and Finally shows wMsg, which skips the row append and mode
                            ' change below.
                            If SetSpdCellLock_SihskIzon(m_curRow, m_curRow, wMsg) < 0 Then Exit Sub  'SpreadCellロック制御関数（使い分仕入先で制御）

                            ' A value of 0 in column 33, written by the column 34 combo, clears
                            ' the parent code, the special supplier code and name, and all
                            ' bank-transfer fields, and sets the fee to 0. Any other value copies
                            ' the row's own code into column 35.
                            If CInt(.Cells(m_curRow, 33).Value) = 0 Then
                                '使い分仕入先削除なら
                                spdMaster.ActiveSheet.Cells(m_curRow, 35).Text = ""  '使い分仕入先削除
                                spdMaster.ActiveSheet.Cells(m_curRow, 71).Text = ""   '//特殊仕入先マスタCD
                                spdMaster.ActiveSheet.Cells(m_curRow, 72).Text = ""   '//特殊仕入先名
                                spdMaster.ActiveSheet.Cells(m_curRow, 80).Text = ""      '//FB用　銀行コード
                                spdMaster.ActiveSheet.Cells(m_curRow, 81).Text = ""      '//FB用　銀行名
                                spdMaster.ActiveSheet.Cells(m_curRow, 82).Text = ""      '//FB用　銀行カナ
                                spdMaster.ActiveSheet.Cells(m_curRow, 83).Text = ""     '//FB用　支店コード
                                spdMaster.ActiveSheet.Cells(m_curRow, 84).Text = ""     '//FB用　支店名
                                spdMaster.ActiveSheet.Cells(m_curRow, 85).Text = ""     '//FB用　支店カナ
                                spdMaster.ActiveSheet.Cells(m_curRow, 86).Text = ""      '//FB用　口座番号
                                spdMaster.ActiveSheet.Cells(m_curRow, 89).Text = ""      '//FB用　口座名義
                                spdMaster.ActiveSheet.Cells(m_curRow, 94).Value = 0         '//FB用　手数料

                            Else
                                '使い分仕入先なら
                                spdMaster.ActiveSheet.Cells(m_curRow, 35).Text = spdMaster.ActiveSheet.Cells(m_curRow, 2).Text  '使い分仕入先複写
                            End If
                        ' Column 66 holds the Tag from the column 67 combo. When it is 0, the
                        ' row's locks are reset and the bank-transfer fields and fee are cleared.
                        Case 67 '//手数料負担

                            If SetSpdCellLock_ByLine_Tesu(m_curRow, m_curRow, wMsg) < 0 Then Exit Sub  'セルをロック制御
                            If CInt(.Cells(m_curRow, 66).Value) = 0 Then
                                '手数料負担が無なら、関連項目クリア
                                spdMaster.ActiveSheet.Cells(m_curRow, 80).Text = ""      '//FB用　銀行コード
                                spdMaster.ActiveSheet.Cells(m_curRow, 81).Text = ""      '//FB用　銀行名
                                spdMaster.ActiveSheet.Cells(m_curRow, 82).Text = ""      '//FB用　銀行カナ
                                spdMaster.ActiveSheet.Cells(m_curRow, 83).Text = ""     '//FB用　支店コード
                                spdMaster.ActiveSheet.Cells(m_curRow, 84).Text = ""     '//FB用　支店名
                                spdMaster.ActiveSheet.Cells(m_curRow, 85).Text = ""     '//FB用　支店カナ
                                spdMaster.ActiveSheet.Cells(m_curRow, 86).Text = ""      '//FB用　口座番号
                                spdMaster.ActiveSheet.Cells(m_curRow, 89).Text = ""      '//FB用　口座名義
                                spdMaster.ActiveSheet.Cells(m_curRow, 94).Value = 0         '//FB用　手数料
                            End If
                        ' Column 92 holds the Tag from the column 93 combo. When it is 0, only the
                        ' fee in column 94 is reset to 0.
                        Case 93 '//送金手数料負担

                            If SetSpdCellLock_ByLine_FBTesu(m_curRow, m_curRow, wMsg) < 0 Then Exit Sub  'セルをロック制御
                            If CInt(.Cells(m_curRow, 92).Value) = 0 Then
                                '手数料負担が無なら、関連項目クリア
                                spdMaster.ActiveSheet.Cells(m_curRow, 94).Value = 0         '//FB用　手数料
                            End If

                        ' A non-blank parent code makes ReadOyaIzonKoumoku load the parent's
                        ' dependent items into this row, and column 37 is then built from
                        ' CreateSimeTypeString. A failure exits through Finally with wMsg.
                        Case 35  '親仕入先

                            If .Cells(m_curRow, 35).Text <> "" Then
                                'データ一括取得・個別補正
                                If ReadOyaIzonKoumoku(.Cells(m_curRow, 35).Text,
                                                      m_curRow,
                                                      wMsg) < 0 Then Exit Sub
                                .Cells(m_curRow, 37).Text = CreateSimeTypeString(m_curRow)
                            End If
                    End Select

                    '------------------------------------------------------------
                    '   row が最後行なら行を追加
                    '------------------------------------------------------------
                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If

                    '------------------------------------------------------------
                    '    変更行カレント名称変更
                    '------------------------------------------------------------
                    If m_curCol = 2 Or
                       m_curCol = 3 Or
                       m_curCol = 4 Then

                        SetCurrentName(m_curRow)

                    End If

                    ' The form switches to the changed mode after any change, including changes
                    ' that caused no dependent updates.
                    SubChangeMode(MyMode.ItiranChanged)

                End If
            End With

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim sf As StackFrame = stTrace.GetFrame(0)
            Dim mb As System.Reflection.MethodBase = sf.GetMethod()
            wMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString() & vbCrLf & mb.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '''=========================================================================
    '''<summary>行の入力可否と背景色を設定する</summary>
    '''<param name="PI_Row">ROW</param>
    '''=========================================================================
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        '------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------
        Dim wMsg As String = ""

        Try
            '------------------------------------------------------------
            '  使用不可行なら入力不可にする
            '------------------------------------------------------------
            With spdMaster.ActiveSheet

                ' A True value in column 1 marks the row as unusable. Columns 2 to the last column
                ' become non-editable and skipped, are painted with the inactive-row color, and
                ' the row header takes the changed-row color.
                If CBool(.Cells(PI_Row, 1).Value) = True Then
                    '//使用不可ならば入力を受け付けない
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 2, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    '//背景色変更
                    .Cells(PI_Row, 2, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor

                    '//行変更時の背景色変更
                    .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow

                Else
                    '//使用不可でないならば入力を受け付ける
                    If SetSpdCellLock(PI_Row, PI_Row, wMsg) < 0 Then Exit Sub  '//SpreadCellロック制御関数
                End If
            End With

        Catch ex As Exception
            ' The same frame-0 lookup as above puts this method's class and name into the error
            ' message.
            Dim stTrace As New StackTrace()
            Dim sf As StackFrame = stTrace.GetFrame(0)
            Dim mb As System.Reflection.MethodBase = sf.GetMethod()
            wMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString() & vbCrLf & mb.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

End Class
