Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    'スプレッドシート

    ''' <summary>
    ''' スタイル情報（共通）を設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Every early Exit Try leaves this value in place, so a failing helper call and an
        ' exception both return C_FATALERROR. Only a full pass reaches C_NORMAL.
        Dim wRtn As Integer = C_FATALERROR

        Try

            PO_ErrMsg = System.String.Empty

            '-------------------------------------------------------------
            '入力可能チェックボックス（中央寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then
                ' Styles are registered in order, and the first one that fails stops all later
                ' ones. PO_ErrMsg then holds whatever message the failing helper wrote.
                Exit Try
            End If
            '入力可能テキスト（左寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> C_NORMAL Then
                Exit Try
            End If

            '入力可能テキスト（中央・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then '50360 DB障害対応2
                Exit Try
            End If

            '入力可能テキスト（右寄せ・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> C_NORMAL Then '50360 DB障害対応2
                Exit Try
            End If

            '入力可能YMD（中央寄せ・縦中央寄せ、日付表示）
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg,
                        CellType.DateTimeFormat.ShortDate, True,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then
                Exit Try
            End If

            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, False,
                        PO_ErrMsg, False, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.No) <> C_NORMAL Then '50360 DB障害対応2
                Exit Try
            End If
            '入力可能数量（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '数量（純重量）（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '長さ（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能尺法（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能被重（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能単位重量（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能目付（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_METUKE, 3, 0, 9.999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能数量（右寄せ・縦中央寄せ、負数処理括弧付け、全ての数量のうちより大きい小数点以下有効桁位置に合わせる）
            Dim wKetaSyosu As Integer
            Dim wMin As Decimal
            Dim wMax As Decimal

            wKetaSyosu = gKetaSUR_SYOSU_DISP

            ' The combined quantity style uses whichever of the SUR and JUR decimal digit counts
            ' is larger. For example, SUR 2 and JUR 3 give 3 decimals, so either kind of quantity
            ' shows without being cut. Its range stays at the same ±9999999 as SUR and JUR.
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then
                wKetaSyosu = gKetaJUR_SYOSU_DISP
            End If

            wMin = -9999999
            wMax = 9999999

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_URI_SUR, wKetaSyosu,
                                                    wMin, wMax, True,
                                                    PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                                    CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If

            '入力可能単価（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If

            '入力可能公差（右寄せ・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KOUSA, 3, 0, 9.999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If

            ' This is reached only when every named style above has been registered. Fields in
            ' SetSpdInfo refer to these style names.
            wRtn = C_NORMAL

        Catch ex As Exception

            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message gets the exception text
            ' followed by this class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' SpdInfoへ情報を追加する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        Dim wRtn As Integer = C_FATALERROR

        Try

            PO_ErrMsg = System.String.Empty

            'スプレッドに関する情報取得
            With m_SpdInfo

                ' Dan values below are row positions inside one record, 0 to 2 for the visible
                ' fields. CHK and NO use RowSpan 3 to cover all three.
                .DanSuu = C_DanSuu_Col '段数（段構成の時の最大段数）

                ' Both counts start at zero because the loops only ever raise them to the largest
                ' right edge seen. Without this reset, a second call would keep the old widths.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                .FldCnt_Dsp = fldId.END_OF_Disp + 1
                ' This and the ReDim below index Fld directly by fldId values. The enum must
                ' therefore run from 0 without gaps, with every visible field at or below
                ' END_OF_Disp and every hidden one after it up to END_OF_ALL.
                .FldCnt_All = fldId.END_OF_ALL + 1

                'スプレッド項目の数だけメモリ再割り当て
                ReDim .Fld(.FldCnt_All - 1)

                'ブランクセルのデフォルトスタイル名（残りは、各項目の設定値）
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = System.String.Empty

            End With

            'スプレッド
            For ii As Integer = 0 To fldId.END_OF_Disp

                With m_SpdInfo.Fld(ii)

                    ' Entries come straight from ReDim, so any property a Case below does not set,
                    ' such as ColSpan or RowSpan, keeps whatever Initialize gives it.
                    .Initialize()

                    ' The field name is the fldId member name, so renaming an enum member changes
                    ' Nm.
                    .Nm = CType(ii, fldId).ToString()

                    .IsDisp = True        '表示対象
                    .IsSkip = False       '前後の行・列へ移動する時に通過可能なセル
                    ' This is reset for every field. Only NO, BUNRUI, SUPCD, CATEGORY, TITLE and
                    ' TANAPRINT set it True below.
                    .CanEditAsNewRow = False  '新しい行を追加する時に編集可

                    Select Case ii
                        Case fldId.CHK
                            .Retu = 0
                            .Dan = 0
                            .RowSpan = 3
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case fldId.NO
                            .Retu = 1
                            .Dan = 0
                            .RowSpan = 3
                            .CellStyleNm = C_STYLENAME_INTEGER_MID  '50360 DB障害対応2
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.TENPO
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT '50360 DB障害対応2
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.TENPOCD
                            .Retu = 2
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO '50360 DB障害対応2
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.BUNRUI
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.SUPCD
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.SUPNM
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT '50360 DB障害対応2
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.CATEGORY
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.CATEGORYNM
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.HINCD
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.NEWHINCD
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.HINNM
                            .Retu = 7
                            .Dan = 0
                            ' HINNM covers columns 7 to 10 when gunyUSE_SUNPOU_3 is 0, and columns
                            ' 7 to 12 otherwise. The width therefore depends on that setting being
                            ' loaded before this runs.
                            If gunyUSE_SUNPOU_3 = 0 Then
                                .ColSpan = 4
                            Else
                                .ColSpan = 6
                            End If

                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.SUNPOU_1
                            .Retu = 7
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_2
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_2_SUP
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_3
                            .Retu = 9
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_3_INF
                            .Retu = 9
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_3_SUP
                            .Retu = 10
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_4
                            .Retu = 11
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_4_INF
                            .Retu = 11
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_4_SUP
                            .Retu = 12
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_5
                            .Retu = 13
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_5_INF
                            .Retu = 13
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_5_SUP
                            .Retu = 14
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.TANIJUR
                            .Retu = 13
                            .Dan = 0
                            .ColSpan = 2

                            .CellStyleNm = C_STYLENAME_TANIJUR
                            ' Numeric-style fields get 0D, so their new-row default is a Decimal.
                            ' Integer-code fields get an Integer 0 or an enum value.
                            .ValueAsNewRow = 0D
                        Case fldId.SUR
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.JUR
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case fldId.COLOR
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.COLORNM
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.LOT
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.TANKAFIX
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = False
                        Case fldId.NAGASA
                            .Retu = 18
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case fldId.URI_SUR
                            .Retu = 18
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_URI_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.TANKA_ZAN
                            .Retu = 19
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.KIN_ZAN
                            .Retu = 20
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.TANKA
                            .Retu = 19
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.KIN
                            .Retu = 20
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.TITLE
                            .Retu = 21
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.SYOYOU
                            .Retu = 21
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.TANAPRINT
                            .Retu = 22
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = True
                        Case fldId.TANACD
                            .Retu = 22
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.TANANM
                            .Retu = 23
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case Else
                            '改修元営業部は抹消表示、改修先では非表示にするロジック
                            If gunyUSE_KOUSA = 0 Then
                                If ii = fldId.SUNPOU_2 Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_2_SUP Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_3 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.SUNPOU_3_INF Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_3_SUP Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_4 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.SUNPOU_4_INF Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_4_SUP Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_5 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.SUNPOU_5_INF Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_5_SUP Then
                                    GoTo continue_1
                                End If
                            End If
                            ' A visible index that matches no Case leaves through Exit Try with
                            ' wRtn still C_FATALERROR. Every fldId up to END_OF_Disp must have its
                            ' own Case above, or setup stops at that field.
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

continue_1:

                    ' The visible column count becomes the furthest right edge, Retu + ColSpan,
                    ' over all visible fields. For example, HINNM at Retu 7 with ColSpan 6 gives
                    ' 13. ColCnt_All is kept equal here, and only the hidden loop pushes it
                    ' further.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With

            Next

            Dim wColTmp As Integer = m_SpdInfo.ColCnt_Dsp
            ' Hidden fields are packed to the right of the visible grid, filling Dan 0 up to
            ' C_DanSuu_Col - 1 in one column before moving to the next. Starting at -1 makes the
            ' first hidden field land on Dan 0 of column ColCnt_Dsp. If C_DanSuu_Col were 3 and
            ' ColCnt_Dsp 24, the first five hidden fields would sit at (24,0), (24,1), (24,2),
            ' (25,0), (25,1).
            Dim wDanTmp As Integer = -1

            'スプレッド（非表示項目）
            For ii As Integer = fldId.END_OF_Disp + 1 To fldId.END_OF_ALL

                wDanTmp += 1
                ' This wraps to a new column once the Dan index passes the last allowed row, so no
                ' hidden cell ever gets a Dan outside 0 to C_DanSuu_Col - 1.
                If wDanTmp > (C_DanSuu_Col - 1) Then
                    wDanTmp = 0
                    wColTmp += 1
                End If

                With m_SpdInfo.Fld(ii)

                    .Initialize()

                    .Nm = CType(ii, fldId).ToString()

                    .Retu = wColTmp
                    .Dan = wDanTmp
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    Select Case ii
                        Case fldId.SOKO
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.SOKO_FROM
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.SOKO_TO
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = -1
                        Case fldId.SYUKKAFL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.CHECKSTATUS
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.HINCD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.SYUKEI_GROUP
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.SUPNO
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.TUKA_HANBAI
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.TUKA_SARAI
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.GENKA
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.HANBAI
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.BIKOU_1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.BIKOU_2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.BIKOU_3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.POINT_SHINSEI 'Add 2019/09/04
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.POINT_SYONIN 'Add 2019/09/04
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.SYOKIKAKESUR 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKEJUR 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKENAGASA 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKEZAN 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKESUR_SAGAKU 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKEJUR_SAGAKU 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKENAGASA_SAGAKU 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case fldId.SYOKIKAKEZAN_SAGAKU 'Add 2020/08/20
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.LOT_OPTION 'Add 2020/10/02 50922 R2.1アップデート対応
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.STOCK_MANAGE 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                        Case fldId.COST_METHOD 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmGenkaHou.StandardCost
                        Case fldId.SUR_KANRI_KBN 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur
                        Case fldId.KNGHSU_FL 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmKngHsuFl.Down
                        Case fldId.YOTEI_SUR_YOUHI 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmYoteiSurYouhi.NotNeed
                        Case fldId.YOTEI_SUR 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.SUPPLIER_KIKAKU_TANKA 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.GENMAKER_TANKA 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.RIYOKANO_SUR 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.CON_MINMUM 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.LOT_FL 'Add 2020/07/30 50883 R2アップデート対応
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmLotFl.Normal
                        Case fldId.HIJYU_SUM
                            .CellStyleNm = C_STYLENAME_HIJYU
                            .ValueAsNewRow = 0D
                        Case fldId.MATSUKE_SUM
                            .CellStyleNm = C_STYLENAME_METUKE
                            .ValueAsNewRow = 0D
                        Case fldId.JUR_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis
                        Case fldId.YOTEI_SUR_YOUHI_BEFORE 'Add 2023/06/20 各社修正対応 【No172】
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.YOTEI_SUR_BEFORE 'Add 2023/06/20 各社修正対応 【No172】
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.KOUSU 'Add 2023/06/20 各社修正対応 【No279】
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.SYUKKAFL_MEISAI '2023/09/04 各社対応 【No241】
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmSyukkaFl.Mi
                        Case Else
                            ' The same rule holds for hidden fields: every fldId from END_OF_Disp
                            ' + 1 to END_OF_ALL needs a Case here, otherwise the whole setup
                            ' returns C_FATALERROR.
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    ' Each hidden cell occupies one column, so its right edge is Retu + 1. Only
                    ' ColCnt_All grows here, which leaves ColCnt_Dsp as the width of the visible
                    ' part.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With

            Next


            wRtn = C_NORMAL

        Catch ex As Exception

            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' ショートカットキーの動作を設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Dim wRtn As Integer = C_FATALERROR
        Dim w_shortcuts As New List(Of String)

        Try

            PO_ErrMsg = System.String.Empty


            'ショートカットキーの動作を設定する
            w_shortcuts.Clear()

            ' The list is empty at this point, so SetShortcuts receives a zero-length array.
            CtlDef.SetShortcuts(Me, GcShortcut1, w_shortcuts.ToArray, False)

            wRtn = C_NORMAL

        Catch ex As Exception

            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

End Class
