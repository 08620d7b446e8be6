Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Text
Imports MiteRio.Com01Def

''' <summary>
''' A caller fills m_UpJoken, sets UpdTaisyo, and then calls the one Recalc function that matches
''' it. That function reads the target rows into its module list and opens a transaction. It adds
''' the chosen amounts to each nonzero stored price, updates every changed row, and then calls
''' InsertRireki, which writes one history header and one body per changed row. All writes of a run
''' are committed together or rolled back together.
''' </summary>
Module MDL_F72_001

    ''' <summary>
    ''' Stored in the TAISYO column of the history header to name the table that was updated.
    ''' </summary>
    Public Const C_TAISYO_NM_KOUSYU As String = "鋼種形状別単価"
    ''' <summary>
    ''' Insert_F72_RIREKI_HD chooses this text when UpdTaisyo is MstUri. All three texts go between
    ''' single quotes in the header SQL without passing through EscSql, so any edit must keep them
    ''' free of the quote character.
    ''' </summary>
    Public Const C_TAISYO_NM_M52URI As String = "商品マスタ（売上単価）"
    ''' <summary>
    ''' Insert_F72_RIREKI_HD chooses this text when UpdTaisyo is MstSir. Both product master targets
    ''' write their bodies into F72_TNK_RIREKI_BD, each with its own column set, under a header that
    ''' carries one of these texts.
    ''' </summary>
    Public Const C_TAISYO_NM_M52SIR As String = "商品マスタ（仕入・標準原単価）"

#Region "構造体・列挙体宣言"
    '--------------------------------------------------------------
    '   単価更新条件構造体
    '--------------------------------------------------------------
    Public Structure TnkUpJoken
        '更新条件項目
        Public JigyouCd As String
        ''' <summary>
        ''' Only GetTaisyoMst_Kousyu uses this code. The two product master fetches ignore it, along
        ''' with TokskRankBlank and every size bound, yet Insert_F72_RIREKI_HD records all of them
        ''' in the header whatever the target.
        ''' </summary>
        Public TokskRankCd As String
        ''' <summary>
        ''' When True, rank filtering ignores TokskRankCd and matches only an empty rank code.
        ''' </summary>
        Public TokskRankBlank As Boolean
        ''' <summary>
        ''' JigyouCd, KousyuCd and KeijouCd filter all three fetches by exact match after EscSql,
        ''' and an empty value drops that filter. For product master runs they are also written into
        ''' every body row.
        ''' </summary>
        Public KousyuCd As String
        Public KeijouCd As String
        ''' <summary>
        ''' Size bounds are kept as text. An empty string means no bound, and anything else must
        ''' convert with CDec.
        ''' </summary>
        Public Sunpou_1_Fr As String
        ''' <summary>
        ''' The fetch converts the text with CDec, while the header stores it as typed. An entry of
        ''' 10.0 therefore filters the same as 10 but is recorded as 10.0.
        ''' </summary>
        Public Sunpou_1_To As String
        Public Sunpou_2_Fr As String
        Public Sunpou_2_To As String
        ''' <summary>
        ''' Sizes 1, 2 and 4 are the only size columns this module filters on, reads into KousyuMst
        ''' or uses as update keys.
        ''' </summary>
        Public Sunpou_4_Fr As String
        Public Sunpou_4_To As String
        ''' <summary>
        ''' The amounts are added to the stored prices and may be negative. SurTnk and JurTnk
        ''' apply to both product master updates; the _Cut pair is used only for the grade and
        ''' shape table.
        ''' </summary>
        Public SurTnk As Decimal
        ''' <summary>
        ''' SurTnk drives the SUR_ columns of both product master targets and the TANKA of rows
        ''' whose TANKA_KBN is P. JurTnk drives the JUR_ columns and the TANKA of K rows. An amount
        ''' of 0 leaves its side untouched.
        ''' </summary>
        Public JurTnk As Decimal
        ''' <summary>
        ''' SurTnk_Cut moves CUT_TANKA of P rows, and JurTnk_Cut moves CUT_TANKA of K rows. The
        ''' product master runs never read either of them, but the header still records both
        ''' amounts.
        ''' </summary>
        Public SurTnk_Cut As Decimal
        Public JurTnk_Cut As Decimal
        '更新対象
        Public UpdTaisyo As enmTaisyo

        ''' <summary>
        ''' Initialize empties every filter and zeroes every amount. A condition in this state
        ''' selects every row of the company but changes no price, since a zero amount is never
        ''' applied.
        ''' </summary>
        Public Sub Initialize()
            JigyouCd = ""
            TokskRankCd = ""
            TokskRankBlank = False
            KousyuCd = ""
            KeijouCd = ""
            Sunpou_1_Fr = ""
            Sunpou_1_To = ""
            Sunpou_2_Fr = ""
            Sunpou_2_To = ""
            Sunpou_4_Fr = ""
            Sunpou_4_To = ""
            SurTnk = 0
            JurTnk = 0
            SurTnk_Cut = 0
            JurTnk_Cut = 0
            ' Initialize resets UpdTaisyo to Kousyu, so a caller updating a product master must
            ' set UpdTaisyo after calling it. Insert_F72_RIREKI_HD picks the table name from this
            ' field, and InsertRireki picks the list to walk from it.
            UpdTaisyo = enmTaisyo.Kousyu
        End Sub
    End Structure

    ''' <summary>
    ''' Every fetch, recalculation and history insert reads m_UpJoken, so it must hold the
    ''' conditions of the current run before a Recalc function is called.
    ''' </summary>
    Public m_UpJoken As TnkUpJoken
    ''' <summary>
    ''' Incremented once for each updated master row and never reset in this module.
    ''' </summary>
    Public m_UpCnt As Integer

    ''' <summary>
    ''' Kousyu is 0, so Initialize and a new structure both default to the grade and shape
    ''' table.
    ''' </summary>
    Public Enum enmTaisyo
        ''' <summary>
        ''' Selects m_ListKousyuMst in InsertRireki and C_TAISYO_NM_KOUSYU in the header. It must be
        ''' the value set when RecalcKousyuTnk is the function run.
        ''' </summary>
        Kousyu = 0
        ''' <summary>
        ''' Selects m_ListHinMstUri and C_TAISYO_NM_M52URI, so it must be set when
        ''' RecalcHinMst_UriTnk runs.
        ''' </summary>
        MstUri = 1
        ''' <summary>
        ''' Selects m_ListHinMstSir and C_TAISYO_NM_M52SIR, so it must be set when
        ''' RecalcHinMst_SirTnk runs.
        ''' </summary>
        MstSir = 2
    End Enum

    '--------------------------------------------------------------
    '   商品マスタ構造体（売上単価）
    '--------------------------------------------------------------
    Public Structure HinMstUri
        ''' <summary>
        ''' Fields without a prefix hold the new prices, with -1 meaning unchanged. MOTO_ fields
        ''' hold the prices read from M52_HIN, and UP_ fields copy the amounts from m_UpJoken.
        ''' </summary>
        Public HIN_CD As String
        ''' <summary>
        ''' The ten new prices form two groups of five. Each group moves by one amount, SurTnk or
        ''' JurTnk. Within a group, each price is skipped on its own when its stored value is 0, so
        ''' a row can end with some prices changed and others still at -1.
        ''' </summary>
        Public SUR_HURI_TNK_NUKI As Decimal
        Public SUR_URI_TNK1_NUKI As Decimal
        Public SUR_URI_TNK2_NUKI As Decimal
        Public SUR_URI_TNK3_NUKI As Decimal
        Public SUR_URI_TNK4_NUKI As Decimal
        Public JUR_HURI_TNK_NUKI As Decimal
        Public JUR_URI_TNK1_NUKI As Decimal
        Public JUR_URI_TNK2_NUKI As Decimal
        Public JUR_URI_TNK3_NUKI As Decimal
        Public JUR_URI_TNK4_NUKI As Decimal

        '更新元の金額
        Public MOTO_SUR_HURI_TNK_NUKI As Decimal
        ''' <summary>
        ''' GetTaisyoMst_HinUri sets the MOTO_ values once, and nothing changes them afterwards. The
        ''' history body writes all ten as the before values, whether or not the matching price
        ''' moved.
        ''' </summary>
        Public MOTO_SUR_URI_TNK1_NUKI As Decimal
        Public MOTO_SUR_URI_TNK2_NUKI As Decimal
        Public MOTO_SUR_URI_TNK3_NUKI As Decimal
        Public MOTO_SUR_URI_TNK4_NUKI As Decimal
        Public MOTO_JUR_HURI_TNK_NUKI As Decimal
        Public MOTO_JUR_URI_TNK1_NUKI As Decimal
        Public MOTO_JUR_URI_TNK2_NUKI As Decimal
        Public MOTO_JUR_URI_TNK3_NUKI As Decimal
        Public MOTO_JUR_URI_TNK4_NUKI As Decimal

        '更新単価
        Public UP_SUR_TNK As Decimal
        Public UP_JUR_TNK As Decimal
        '更新指示
        Public KousinSiji As Boolean

        ''' <summary>
        ''' GetTaisyoMst_HinUri calls this for each fetched row before filling its fields. Every
        ''' list entry therefore starts with all ten new prices at -1 and KousinSiji cleared.
        ''' </summary>
        Public Sub Initialize()
            HIN_CD = ""
            ' -1 marks a price that was not recalculated. The UPDATE leaves such a column out
            ' of its SET list, and the history body writes the MOTO_ value in its place. A
            ' computed price is clamped at 0, so it can never be -1, and -1 can only come from
            ' here.
            SUR_HURI_TNK_NUKI = -1
            SUR_URI_TNK1_NUKI = -1
            SUR_URI_TNK2_NUKI = -1
            SUR_URI_TNK3_NUKI = -1
            SUR_URI_TNK4_NUKI = -1
            JUR_HURI_TNK_NUKI = -1
            JUR_URI_TNK1_NUKI = -1
            JUR_URI_TNK2_NUKI = -1
            JUR_URI_TNK3_NUKI = -1
            JUR_URI_TNK4_NUKI = -1
            ' The fetch replaces these zeros. A price whose stored value really is 0 stays 0, and
            ' the loop treats it as a price it must not touch.
            MOTO_SUR_HURI_TNK_NUKI = 0
            MOTO_SUR_URI_TNK1_NUKI = 0
            MOTO_SUR_URI_TNK2_NUKI = 0
            MOTO_SUR_URI_TNK3_NUKI = 0
            MOTO_SUR_URI_TNK4_NUKI = 0
            MOTO_JUR_HURI_TNK_NUKI = 0
            MOTO_JUR_URI_TNK1_NUKI = 0
            MOTO_JUR_URI_TNK2_NUKI = 0
            MOTO_JUR_URI_TNK3_NUKI = 0
            MOTO_JUR_URI_TNK4_NUKI = 0
            UP_SUR_TNK = 0
            UP_JUR_TNK = 0
            KousinSiji = False
        End Sub
    End Structure

    '--------------------------------------------------------------
    '   商品マスタ構造体（仕入・標準原単価）
    '--------------------------------------------------------------
    Public Structure HinMstSir
        ''' <summary>
        ''' MOTO_ fields hold the prices read from M52_HIN. Fields without a prefix hold the new
        ''' prices, with -1 meaning unchanged.
        ''' </summary>
        Public HIN_CD As String
        ''' <summary>
        ''' The four stored prices and four new prices come in SUR_ and JUR_ pairs of HSIR and HGEN.
        ''' SurTnk moves the SUR_ pair and JurTnk moves the JUR_ pair, under the same -1 and
        ''' zero-skip rules as HinMstUri.
        ''' </summary>
        Public MOTO_SUR_HSIR_TNK_NUKI As Decimal
        Public MOTO_SUR_HGEN_TNK_NUKI As Decimal
        Public MOTO_JUR_HSIR_TNK_NUKI As Decimal
        Public MOTO_JUR_HGEN_TNK_NUKI As Decimal
        Public SUR_HSIR_TNK_NUKI As Decimal
        Public SUR_HGEN_TNK_NUKI As Decimal
        Public JUR_HSIR_TNK_NUKI As Decimal
        Public JUR_HGEN_TNK_NUKI As Decimal

        '更新単価
        Public UP_SUR_TNK As Decimal
        ''' <summary>
        ''' As in HinMstUri, the UP_ pair only carries the amounts through the calculation.
        ''' </summary>
        Public UP_JUR_TNK As Decimal
        '更新指示
        Public KousinSiji As Boolean

        ''' <summary>
        ''' Sets the four new prices to -1 and clears KousinSiji. GetTaisyoMst_HinSir overwrites the
        ''' MOTO_ zeros for every row it adds.
        ''' </summary>
        Public Sub Initialize()
            HIN_CD = ""
            MOTO_SUR_HSIR_TNK_NUKI = 0
            MOTO_SUR_HGEN_TNK_NUKI = 0
            MOTO_JUR_HSIR_TNK_NUKI = 0
            MOTO_JUR_HGEN_TNK_NUKI = 0
            SUR_HSIR_TNK_NUKI = -1
            SUR_HGEN_TNK_NUKI = -1
            JUR_HSIR_TNK_NUKI = -1
            JUR_HGEN_TNK_NUKI = -1
            UP_SUR_TNK = 0
            UP_JUR_TNK = 0
            KousinSiji = False
        End Sub
    End Structure
    '--------------------------------------------------------------
    '   鋼種単価マスタ構造体
    '--------------------------------------------------------------
    Public Structure KousyuMst
        ''' <summary>
        ''' The key fields identify the row for the UPDATE. MOTO_TANKA and MOTO_CUT_TANKA hold
        ''' the stored prices, and TANKA and CUT_TANKA hold the new ones, with -1 meaning
        ''' unchanged.
        ''' </summary>
        Public JIGYOU_CD As String
        ''' <summary>
        ''' The value is trimmed on read and then compared with P and K under Option Compare Binary,
        ''' so the match is case sensitive. A row holding p or k matches neither branch and is never
        ''' changed.
        ''' </summary>
        Public TANKA_KBN As String
        Public KOUSYU_CD As String
        Public KEIJOU_CD As String
        ''' <summary>
        ''' Trimmed on read and matched exactly in the UPDATE. An empty rank code goes back into the
        ''' WHERE clause as ''.
        ''' </summary>
        Public TOKSK_RANK_CD As String
        ''' <summary>
        ''' Sizes are kept as Decimal and turned back into text by CStr, both for the WHERE clause
        ''' of the UPDATE and for the history body.
        ''' </summary>
        Public TO_SUNPOU_1 As Decimal
        Public TO_SUNPOU_2 As Decimal
        Public TO_SUNPOU_4 As Decimal

        ''' <summary>
        ''' Each row has one TANKA and one CUT_TANKA. TANKA_KBN decides which amount moves them, not
        ''' separate columns.
        ''' </summary>
        Public MOTO_TANKA As Decimal
        Public MOTO_CUT_TANKA As Decimal
        ''' <summary>
        ''' TANKA and CUT_TANKA start at -1 and change only when both the matching amount and the
        ''' stored price are nonzero. This lets the UPDATE leave either column out.
        ''' </summary>
        Public TANKA As Decimal
        Public CUT_TANKA As Decimal

        '更新単価
        Public UP_SUR_TNK As Decimal
        Public UP_JUR_TNK As Decimal
        Public UP_SUR_TNK_CUT As Decimal
        Public UP_JUR_TNK_CUT As Decimal
        '更新指示
        Public KousinSiji As Boolean

        ''' <summary>
        ''' Called before each fetched row is filled, so the key strings, sizes and stored prices of
        ''' the previous row never carry over.
        ''' </summary>
        Public Sub Initialize()
            JIGYOU_CD = ""
            TANKA_KBN = ""
            KOUSYU_CD = ""
            KEIJOU_CD = ""
            TOKSK_RANK_CD = ""
            TO_SUNPOU_1 = 0
            TO_SUNPOU_2 = 0
            TO_SUNPOU_4 = 0
            MOTO_TANKA = 0
            MOTO_CUT_TANKA = 0
            TANKA = -1
            CUT_TANKA = -1
            UP_SUR_TNK = 0
            UP_JUR_TNK = 0
            UP_SUR_TNK_CUT = 0
            UP_JUR_TNK_CUT = 0
            KousinSiji = False
        End Sub
    End Structure

#End Region

    '2014/02/03 項目だけ再実装 条件毎問い合わせ時間短縮
#Region "商品マスタ単価一括更新（売上単価）"
    ''' <summary>
    ''' Each GetTaisyoMst_HinUri call rebuilds this list, and it is kept until the next call. The
    ''' loop in RecalcHinMst_UriTnk writes every computed row back into it, and InsertRireki later
    ''' reads the KousinSiji flags and new prices from it. It must not change between the UPDATEs
    ''' and the history insert.
    ''' </summary>
    Private m_ListHinMstUri As List(Of HinMstUri)

    ''' <summary>
    ''' Reads the matching products and adds SurTnk and JurTnk to each nonzero sale price. It
    ''' writes every changed row and then the history, all in one transaction. It returns 0 on
    ''' success; on failure it returns -255 with PO_ErrMsg set and the transaction rolled back.
    ''' </summary>
    Public Function RecalcHinMst_UriTnk(ByVal PI_OwnerForm As System.Windows.Forms.Form, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless a branch sets it: 15 when the fetch found nothing, 0 after Commit.
        ' Every other exit, including an exception, returns -255.
        Dim wFunctionReturn As Integer = -255
        ' True only while a transaction is open and not yet committed. Finally uses it to decide
        ' whether to roll back.
        Dim wAbortFlg As Boolean = False

        ' HinMstUri is a structure, so this variable holds a copy of the current list entry. Its
        ' changes reach the list only through the write-back near the end of the loop, which
        ' InsertRireki depends on.
        Dim tHinMstUri As New HinMstUri

        ' Declared as Nothing before the Try, so that if the constructor itself fails, Finally can
        ' tell the form was never created.
        Dim wFrmProgRate As FRM_COM09_001 = Nothing
        Try
            ' Created with the owner form before any database work. Finally closes it on every
            ' path, including the no-target and failure paths.
            wFrmProgRate = New FRM_COM09_001(PI_OwnerForm, True, {"商品マスタ単価更新"})

            '商品マスタ情報取得
            Select Case GetTaisyoMst_HinUri(PO_ErrMsg)
                ' 15 means the query returned no rows. The fetch leaves PO_ErrMsg empty in that
                ' case, so the message set here is the one Finally prefixes. No transaction is
                ' opened on this path.
                Case 15
                    wFunctionReturn = 15
                    PO_ErrMsg = "更新対象のマスタはありませんでした"
                    Exit Try
                Case 0
                    '正常終了
                Case Else
                    ' Any other fetch result already carries its own message. No transaction has
                    ' started, so Finally only closes the form and prefixes the text.
                    Exit Try
            End Select

            ' From here on, wAbortFlg stays True until after Commit. Every Exit Try or
            ' exception past this point is rolled back in Finally.
            If gcnnMain.BeginTrans() <> Com01Err.Ok Then
                ' wAbortFlg is still False here, so Finally does not try to roll back a
                ' transaction that never opened.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                '初期化
                wAbortFlg = True
            End If

            ' An index loop is used because each element is written back at position i.
            For i As Integer = 0 To m_ListHinMstUri.Count - 1
                tHinMstUri.Initialize()
                '対象リストから商品を吸い出し
                tHinMstUri = m_ListHinMstUri(i)

                '更新単価を設定
                tHinMstUri.UP_SUR_TNK = m_UpJoken.SurTnk
                tHinMstUri.UP_JUR_TNK = m_UpJoken.JurTnk

                ' An amount of 0 means the sale-side prices of this row are not touched at
                ' all.
                If tHinMstUri.UP_SUR_TNK <> 0 Then
                    ' A price stored as 0 is never adjusted and stays at -1, so a zero price
                    ' does not turn into the bare amount. With an amount of +300, 1200 becomes
                    ' 1500 and 0 stays 0. With -1500, 1200 becomes 0 after the clamp below.
                    If tHinMstUri.MOTO_SUR_HURI_TNK_NUKI <> 0 Then
                        tHinMstUri.SUR_HURI_TNK_NUKI = tHinMstUri.MOTO_SUR_HURI_TNK_NUKI + tHinMstUri.UP_SUR_TNK
                        If tHinMstUri.SUR_HURI_TNK_NUKI < 0 Then
                            tHinMstUri.SUR_HURI_TNK_NUKI = 0
                        End If
                        ' Any one changed price marks the whole row, both for the UPDATE and
                        ' for a history body.
                        tHinMstUri.KousinSiji = True
                    End If
                    ' Each price is tested against its own MOTO_ value. A row with HURI stored as
                    ' 0 and TNK1 stored as 800 changes only TNK1 under any nonzero SurTnk.
                    If tHinMstUri.MOTO_SUR_URI_TNK1_NUKI <> 0 Then
                        tHinMstUri.SUR_URI_TNK1_NUKI = tHinMstUri.MOTO_SUR_URI_TNK1_NUKI + tHinMstUri.UP_SUR_TNK
                        If tHinMstUri.SUR_URI_TNK1_NUKI < 0 Then
                            tHinMstUri.SUR_URI_TNK1_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_SUR_URI_TNK2_NUKI <> 0 Then
                        tHinMstUri.SUR_URI_TNK2_NUKI = tHinMstUri.MOTO_SUR_URI_TNK2_NUKI + tHinMstUri.UP_SUR_TNK
                        If tHinMstUri.SUR_URI_TNK2_NUKI < 0 Then
                            tHinMstUri.SUR_URI_TNK2_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_SUR_URI_TNK3_NUKI <> 0 Then
                        tHinMstUri.SUR_URI_TNK3_NUKI = tHinMstUri.MOTO_SUR_URI_TNK3_NUKI + tHinMstUri.UP_SUR_TNK
                        If tHinMstUri.SUR_URI_TNK3_NUKI < 0 Then
                            tHinMstUri.SUR_URI_TNK3_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_SUR_URI_TNK4_NUKI <> 0 Then
                        tHinMstUri.SUR_URI_TNK4_NUKI = tHinMstUri.MOTO_SUR_URI_TNK4_NUKI + tHinMstUri.UP_SUR_TNK
                        If tHinMstUri.SUR_URI_TNK4_NUKI < 0 Then
                            tHinMstUri.SUR_URI_TNK4_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                End If

                '重のを更新
                If tHinMstUri.UP_JUR_TNK <> 0 Then
                    ' The JUR_ side follows the same rules with JurTnk. With an amount of -200, a
                    ' stored 150 becomes 0 after the clamp and a stored 500 becomes 300.
                    If tHinMstUri.MOTO_JUR_HURI_TNK_NUKI <> 0 Then
                        tHinMstUri.JUR_HURI_TNK_NUKI = tHinMstUri.MOTO_JUR_HURI_TNK_NUKI + tHinMstUri.UP_JUR_TNK
                        If tHinMstUri.JUR_HURI_TNK_NUKI < 0 Then
                            tHinMstUri.JUR_HURI_TNK_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_JUR_URI_TNK1_NUKI <> 0 Then
                        tHinMstUri.JUR_URI_TNK1_NUKI = tHinMstUri.MOTO_JUR_URI_TNK1_NUKI + tHinMstUri.UP_JUR_TNK
                        If tHinMstUri.JUR_URI_TNK1_NUKI < 0 Then
                            tHinMstUri.JUR_URI_TNK1_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_JUR_URI_TNK2_NUKI <> 0 Then
                        tHinMstUri.JUR_URI_TNK2_NUKI = tHinMstUri.MOTO_JUR_URI_TNK2_NUKI + tHinMstUri.UP_JUR_TNK
                        If tHinMstUri.JUR_URI_TNK2_NUKI < 0 Then
                            tHinMstUri.JUR_URI_TNK2_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_JUR_URI_TNK3_NUKI <> 0 Then
                        tHinMstUri.JUR_URI_TNK3_NUKI = tHinMstUri.MOTO_JUR_URI_TNK3_NUKI + tHinMstUri.UP_JUR_TNK
                        If tHinMstUri.JUR_URI_TNK3_NUKI < 0 Then
                            tHinMstUri.JUR_URI_TNK3_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                    If tHinMstUri.MOTO_JUR_URI_TNK4_NUKI <> 0 Then
                        tHinMstUri.JUR_URI_TNK4_NUKI = tHinMstUri.MOTO_JUR_URI_TNK4_NUKI + tHinMstUri.UP_JUR_TNK
                        If tHinMstUri.JUR_URI_TNK4_NUKI < 0 Then
                            tHinMstUri.JUR_URI_TNK4_NUKI = 0
                        End If
                        tHinMstUri.KousinSiji = True
                    End If
                End If

                '以降でマスタの更新をする際に備えて、外した単価(0 or マイナス)をオリジナル単価に戻す。
                tHinMstUri.UP_SUR_TNK = m_UpJoken.SurTnk
                tHinMstUri.UP_JUR_TNK = m_UpJoken.JurTnk


                '更新対象リストへの反映
                m_ListHinMstUri(i) = tHinMstUri
                ' Rows where no price changed get neither an UPDATE nor a history body, and
                ' they are not counted in m_UpCnt.
                If tHinMstUri.KousinSiji Then
                    '更新（1件ごと）
                    Select Case Update_M52_HIN_Uri(tHinMstUri, PO_ErrMsg)
                        Case 15
                        Case 0
                            '正常終了
                            m_UpCnt += 1
                        ' Any UPDATE failure leaves the loop at once. The rollback in Finally
                        ' undoes the rows already updated in this run, and PO_ErrMsg keeps the
                        ' lock or failure message from Update_M52_HIN_Uri.
                        Case Else
                            Exit Try
                    End Select
                End If

            Next '(2014/02/10追加)

            '一件でも更新があった場合
            If m_UpCnt <> 0 Then
                'テーブルへの追加
                Select Case InsertRireki(PO_ErrMsg)
                    Case 0 '正常終了
                    ' A failed history insert also rolls back every price UPDATE of this run,
                    ' because the flag is still True. Prices and history are committed together or
                    ' not at all.
                    Case Else
                        Exit Try
                End Select
            End If

            '正常終了のコミット
            gcnnMain.Commit()
            ' The flag is cleared only after Commit, so Finally never rolls back a committed
            ' transaction.
            wAbortFlg = False

            ' PO_ErrMsg is empty on this path, since every callee clears it on entry and sets it
            ' only on failure. Finally therefore adds no prefix.
            wFunctionReturn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the module and function where the
            ' exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ' The message joins the exception text, a blank line, the module's type name and the
            ' method name. Finally then puts the run's title line in front of it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            '処理中画面を閉じる
            If wFrmProgRate IsNot Nothing Then wFrmProgRate.Close()
            ' The prefix is added only when a message exists.
            If PO_ErrMsg <> "" Then PO_ErrMsg = ("単価一括変更" & vbCrLf) & PO_ErrMsg

            'トランザクション中ならロールバック
            If wAbortFlg Then
                ' Runs after the message prefix is added. It undoes every UPDATE and any history
                ' rows written before the failure.
                gcnnMain.RollBack()
                wAbortFlg = False
            End If

        End Try
        Return wFunctionReturn

    End Function

    ''' <summary>
    ''' 更新対象マスタ情報取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTaisyoMst_HinUri(ByRef PO_ErrMsg As String) As Integer
        ' Stays Nothing until just before the query, which is why Finally checks it before
        ' disposing.
        Dim tDs As DataSet
        Dim iRet As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Dim wFunctionReturn As Integer = -255

        Dim wtHinMstUri As New HinMstUri

        Try
            ' Cleared first so the caller sees an empty message both on success and on the no-rows
            ' result 15.
            PO_ErrMsg = ""

            ' The list is replaced on every call, so rows from an earlier run never mix in. If the
            ' query fails the list stays empty, and the caller stops before using it.
            m_ListHinMstUri = New List(Of HinMstUri)

            strSql.Length = 0
            ' Only the code and the ten sale prices are selected. The filter columns are not read,
            ' so the body insert takes them from m_UpJoken instead.
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("HIN_CD, ")
            strSql.AppendLine("SUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK4_NUKI, ")
            strSql.AppendLine("JUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK4_NUKI ")
            strSql.AppendLine("FROM M52_HIN ")
            ' With only KousyuCd set, the clause reads KOUSYU_CD = '...' AND, followed by the
            ' company filter. With no filter set, only the company filter remains.
            strSql.AppendLine("WHERE  ")
            ' Each optional filter ends in AND and the company filter always comes last, so
            ' the WHERE clause is valid with any combination, including none. An empty
            ' condition leaves that column unfiltered.
            With m_UpJoken
                If .JigyouCd <> "" Then
                    strSql.AppendLine("JIGYOU_CD = '" & EscSql(.JigyouCd) & "' AND ")
                End If
                If .KousyuCd <> "" Then
                    strSql.AppendLine("KOUSYU_CD = '" & EscSql(.KousyuCd) & "' AND ")
                End If
                If .KeijouCd <> "" Then
                    strSql.AppendLine("KEIJOU_CD = '" & EscSql(.KeijouCd) & "' AND ")
                End If
            End With
            ' gstrKaiCd limits every fetch to the current company, and the UPDATE repeats the same
            ' condition.
            strSql.AppendLine("KAISYA_CD ='" & EscSql(gstrKaiCd) & "' ")

            '商品マスタを取得
            tDs = New DataSet
            ' ExecuteAdapter fills tDs. The result code, not a row count, decides between success,
            ' the no-rows result and failure.
            iRet = gcnnMain.ExecuteAdapter(strSql.ToString, tDs, "")
            Select Case iRet
                Case Com01Err.Ok               '成功
                ' Returns 15 with PO_ErrMsg empty, and RecalcHinMst_UriTnk sets its own message
                ' for this case.
                Case Com01Err.Inv       '失敗(該当データなし)
                    wFunctionReturn = 15
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "変更対象のマスタ取得に失敗しました"
                    Exit Try
            End Select

            ' Rows are added in the order the query returns them. The list keeps that order, so
            ' MEI_SEQ in the history follows it too.
            For cnt As Integer = 0 To tDs.Tables(0).Rows.Count - 1
                Dim RowCur As DataRow = tDs.Tables(0).Rows(cnt)

                ' Initialize resets the new-price fields to -1 for each row. Add stores a copy
                ' of the structure, so reusing one variable does not alter rows already added.
                wtHinMstUri.Initialize()
                ' The trimmed code is what the UPDATE and the history body use.
                wtHinMstUri.HIN_CD = CStr(RowCur("HIN_CD")).Trim
                ' The stored prices become the MOTO_ values. A NULL in any of these columns
                ' makes CDec throw, which returns -255 and stops the run before the
                ' transaction starts.
                wtHinMstUri.MOTO_SUR_HURI_TNK_NUKI = CDec(RowCur("SUR_HURI_TNK_NUKI"))
                wtHinMstUri.MOTO_SUR_URI_TNK1_NUKI = CDec(RowCur("SUR_URI_TNK1_NUKI"))
                wtHinMstUri.MOTO_SUR_URI_TNK2_NUKI = CDec(RowCur("SUR_URI_TNK2_NUKI"))
                wtHinMstUri.MOTO_SUR_URI_TNK3_NUKI = CDec(RowCur("SUR_URI_TNK3_NUKI"))
                wtHinMstUri.MOTO_SUR_URI_TNK4_NUKI = CDec(RowCur("SUR_URI_TNK4_NUKI"))
                ' CDec turns each database value into a Decimal, so the additions in the loop are
                ' done in decimal arithmetic.
                wtHinMstUri.MOTO_JUR_HURI_TNK_NUKI = CDec(RowCur("JUR_HURI_TNK_NUKI"))
                wtHinMstUri.MOTO_JUR_URI_TNK1_NUKI = CDec(RowCur("JUR_URI_TNK1_NUKI"))
                wtHinMstUri.MOTO_JUR_URI_TNK2_NUKI = CDec(RowCur("JUR_URI_TNK2_NUKI"))
                wtHinMstUri.MOTO_JUR_URI_TNK3_NUKI = CDec(RowCur("JUR_URI_TNK3_NUKI"))
                wtHinMstUri.MOTO_JUR_URI_TNK4_NUKI = CDec(RowCur("JUR_URI_TNK4_NUKI"))
                m_ListHinMstUri.Add(wtHinMstUri)
            Next
            ' Reached only after every row converted. An exception on any row returns -255 and
            ' leaves the list holding the rows added before it.
            wFunctionReturn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If tDs IsNot Nothing Then
                    ' The DataSet is disposed on every path. An error while disposing is
                    ' ignored so it cannot replace the result.
                    tDs.Dispose()
                    tDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return wFunctionReturn
    End Function

    ''' <summary>
    ''' 商品マスタの更新
    ''' </summary>
    ''' <param name="PI_tHinMstUri">更新情報</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Update_M52_HIN_Uri(ByVal PI_tHinMstUri As HinMstUri, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when RunSql reports Ok. Otherwise it returns -255, with PO_ErrMsg set to a
        ' lock message or a general failure message.
        Dim wfunctionreturn As Integer = -255

        Dim iRet As Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSql.Length = 0
            ' One UPDATE is issued per product. The WHERE clause matches code and company only, so
            ' every M52_HIN row of the company carrying that code receives the same values.
            strSql.AppendLine("UPDATE M52_HIN SET ")

            ' Columns still at -1 keep their table value. Every added column ends in a comma,
            ' and MNT_YMD is always appended last, so the SET list is well formed however many
            ' prices changed.
            If PI_tHinMstUri.SUR_HURI_TNK_NUKI <> -1 Then
                ' The new price is written as an unquoted numeric literal. For a new price of 1500
                ' the line reads SUR_HURI_TNK_NUKI =1500, .
                strSql.AppendLine("SUR_HURI_TNK_NUKI =" & CStr(PI_tHinMstUri.SUR_HURI_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK1_NUKI <> -1 Then
                strSql.AppendLine("SUR_URI_TNK1_NUKI =" & CStr(PI_tHinMstUri.SUR_URI_TNK1_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK2_NUKI <> -1 Then
                strSql.AppendLine("SUR_URI_TNK2_NUKI =" & CStr(PI_tHinMstUri.SUR_URI_TNK2_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK3_NUKI <> -1 Then
                strSql.AppendLine("SUR_URI_TNK3_NUKI =" & CStr(PI_tHinMstUri.SUR_URI_TNK3_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK4_NUKI <> -1 Then
                strSql.AppendLine("SUR_URI_TNK4_NUKI =" & CStr(PI_tHinMstUri.SUR_URI_TNK4_NUKI) & ", ")
            End If

            ' A row where only JurTnk moved produces only JUR_ assignments here, followed by
            ' MNT_YMD.
            If PI_tHinMstUri.JUR_HURI_TNK_NUKI <> -1 Then
                strSql.AppendLine("JUR_HURI_TNK_NUKI =" & CStr(PI_tHinMstUri.JUR_HURI_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK1_NUKI <> -1 Then
                strSql.AppendLine("JUR_URI_TNK1_NUKI =" & CStr(PI_tHinMstUri.JUR_URI_TNK1_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK2_NUKI <> -1 Then
                strSql.AppendLine("JUR_URI_TNK2_NUKI =" & CStr(PI_tHinMstUri.JUR_URI_TNK2_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK3_NUKI <> -1 Then
                strSql.AppendLine("JUR_URI_TNK3_NUKI =" & CStr(PI_tHinMstUri.JUR_URI_TNK3_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK4_NUKI <> -1 Then
                strSql.AppendLine("JUR_URI_TNK4_NUKI =" & CStr(PI_tHinMstUri.JUR_URI_TNK4_NUKI) & ", ")
            End If
            ' Server time is read again for each row, so MNT_YMD can differ from the TRK_YMD
            ' written in the history.
            strSql.AppendLine("MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine("HIN_CD ='" & EscSql(PI_tHinMstUri.HIN_CD) & "' AND " _
                & "KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            ' The statement runs while the caller's transaction is open, so it is committed or
            ' rolled back with the rest of the run.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                Case Com01Err.Ok               '成功
                ' A lock conflict gets its own message. The caller stops the loop on it just as on
                ' any other failure.
                Case Com01Err.LockErr          '排他問題発生時
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "商品マスタの更新に失敗しました。"
                    Exit Try
            End Select

            wfunctionreturn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wfunctionreturn
    End Function

    '------------------------------------------------------------------------------------------
    '履歴ボディへの追加（商品マスタ売上特殊処理）
    '------------------------------------------------------------------------------------------
    Public Function Insert_F72_RIREKI_BD_M52URI(ByVal PI_MaxDataNo As Integer _
                                              , ByVal PI_MeiSeq As Integer _
                                              , ByVal PI_TrkYmd As String _
                                              , ByVal PI_tHinMstUri As HinMstUri _
                                              , ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Com01Err
        Dim strSql As New StringBuilder
        Dim wFunctionReturn As Integer = -255
        Try
            PO_ErrMsg = ""

            strSql.Length = 0

            ' This is the same +1 as in the header insert, applied to a ByVal copy.
            ' InsertRireki passes the un-incremented number to every call, so all bodies of
            ' one run land on the header's DATA_NO.
            PI_MaxDataNo += 1

            ' The column list and the value list below follow the same order, so a new column has
            ' to be added at the same position in both.
            strSql.AppendLine("INSERT INTO F72_TNK_RIREKI_BD ")
            strSql.AppendLine("( ")
            strSql.AppendLine("KAISYA_CD, ")
            strSql.AppendLine("DATA_NO, ")
            strSql.AppendLine("MEI_SEQ, ")
            strSql.AppendLine("JIGYOU_CD, ")
            strSql.AppendLine("KOUSYU_CD, ")
            strSql.AppendLine("KEIJOU_CD, ")
            strSql.AppendLine("HIN_CD, ")
            strSql.AppendLine("MOTO_SUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("MOTO_SUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("MOTO_SUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("MOTO_SUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("MOTO_SUR_URI_TNK4_NUKI, ")
            strSql.AppendLine("MOTO_JUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("MOTO_JUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("MOTO_JUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("MOTO_JUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("MOTO_JUR_URI_TNK4_NUKI, ")
            strSql.AppendLine("SUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("SUR_URI_TNK4_NUKI, ")
            strSql.AppendLine("JUR_HURI_TNK_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK1_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK2_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK3_NUKI, ")
            strSql.AppendLine("JUR_URI_TNK4_NUKI, ")
            strSql.AppendLine("TRK_YMD ")
            strSql.AppendLine(")VALUES( ")
            ' The first three values are the company, the run's DATA_NO after the +1, and the
            ' MEI_SEQ handed in by InsertRireki.
            strSql.AppendLine("'" & EscSql(gstrKaiCd) & "', ")
            strSql.AppendLine(CStr(PI_MaxDataNo) & ", ")
            strSql.AppendLine(CStr(PI_MeiSeq) & ", ")
            ' These three come from the search conditions, not from the product row, so they
            ' are empty when that filter was not used.
            strSql.AppendLine("'" & EscSql(m_UpJoken.JigyouCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.KousyuCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.KeijouCd) & "', ")
            ' HIN_CD is the trimmed code from the fetch.
            strSql.AppendLine("'" & EscSql(PI_tHinMstUri.HIN_CD) & "', ")
            '変更前
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_HURI_TNK_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK1_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK2_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK3_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK4_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_HURI_TNK_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK1_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK2_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK3_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK4_NUKI) & ", ")
            '変更後
            If PI_tHinMstUri.SUR_HURI_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.SUR_HURI_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_HURI_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK1_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.SUR_URI_TNK1_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK1_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK2_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.SUR_URI_TNK2_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK2_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK3_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.SUR_URI_TNK3_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK3_NUKI) & ", ")
            End If
            If PI_tHinMstUri.SUR_URI_TNK4_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.SUR_URI_TNK4_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_SUR_URI_TNK4_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_HURI_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.JUR_HURI_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_HURI_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK1_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.JUR_URI_TNK1_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK1_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK2_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.JUR_URI_TNK2_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK2_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK3_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.JUR_URI_TNK3_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK3_NUKI) & ", ")
            End If
            If PI_tHinMstUri.JUR_URI_TNK4_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstUri.JUR_URI_TNK4_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstUri.MOTO_JUR_URI_TNK4_NUKI) & ", ")
            End If

            ' TRK_YMD is the server time read once in InsertRireki, so the header and all its
            ' bodies carry the same value.
            strSql.AppendLine("'" & PI_TrkYmd & "' ")
            strSql.AppendLine(") ")

            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                ' PrKeyErr and LockErr get their own messages. Every failure returns -255, and
                ' InsertRireki stops at the first one.
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "履歴ﾎﾞﾃﾞｨの追加に失敗しました。"
                    Exit Try
            End Select

            wFunctionReturn = 0       '終了
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wFunctionReturn
    End Function
#End Region

#Region "商品マスタ単価一括更新（仕入・標準原単価）"
    ''' <summary>
    ''' GetTaisyoMst_HinSir fills this list, and InsertRireki reads it back when UpdTaisyo is
    ''' MstSir, in the same way as m_ListHinMstUri.
    ''' </summary>
    Private m_ListHinMstSir As List(Of HinMstSir)

    ''' <summary>
    ''' Same flow as RecalcHinMst_UriTnk, applied to the four purchase and cost prices of
    ''' M52_HIN.
    ''' </summary>
    Public Function RecalcHinMst_SirTnk(ByVal PI_OwnerForm As System.Windows.Forms.Form, ByRef PO_ErrMsg As String) As Integer
        ' Returns 15 when nothing matched, 0 after Commit, and -255 on any failure, exactly as the
        ' sale price run does.
        Dim wFunctionReturn As Integer = -255
        Dim wAbortFlg As Boolean = False

        Dim tHinMstSir As New HinMstSir

        Dim wFrmProgRate As FRM_COM09_001 = Nothing
        Try
            ' The progress form is opened before the fetch and closed in Finally on every path.
            wFrmProgRate = New FRM_COM09_001(PI_OwnerForm, True, {"商品マスタ単価更新"})

            '商品マスタ情報取得
            Select Case GetTaisyoMst_HinSir(PO_ErrMsg)
                Case 15
                    wFunctionReturn = 15
                    PO_ErrMsg = "更新対象のマスタはありませんでした"
                    Exit Try
                Case 0
                    '正常終了
                Case Else
                    Exit Try
            End Select

            ' From here until Commit, wAbortFlg is True, so Finally rolls back every exit below.
            If gcnnMain.BeginTrans() <> Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                '初期化
                wAbortFlg = True
            End If

            For i As Integer = 0 To m_ListHinMstSir.Count - 1
                tHinMstSir.Initialize()
                '対象リストから商品を吸い出し
                tHinMstSir = m_ListHinMstSir(i)

                '更新単価を設定
                tHinMstSir.UP_SUR_TNK = m_UpJoken.SurTnk
                tHinMstSir.UP_JUR_TNK = m_UpJoken.JurTnk

                ' HGEN is handled before HSIR. The order does not matter, because neither
                ' calculation reads the other's result.
                If tHinMstSir.UP_SUR_TNK <> 0 Then
                    ' The same rules apply as for the sale prices: an amount of 0 skips the
                    ' side, a stored 0 is left alone, and results are clamped at 0.
                    If tHinMstSir.MOTO_SUR_HGEN_TNK_NUKI <> 0 Then
                        ' With SurTnk -100, a stored HGEN of 80 becomes 0 and a stored HSIR of 500
                        ' becomes 400, and both set KousinSiji.
                        tHinMstSir.SUR_HGEN_TNK_NUKI = tHinMstSir.MOTO_SUR_HGEN_TNK_NUKI + tHinMstSir.UP_SUR_TNK
                        If tHinMstSir.SUR_HGEN_TNK_NUKI < 0 Then
                            tHinMstSir.SUR_HGEN_TNK_NUKI = 0
                        End If
                        tHinMstSir.KousinSiji = True
                    End If
                    If tHinMstSir.MOTO_SUR_HSIR_TNK_NUKI <> 0 Then
                        tHinMstSir.SUR_HSIR_TNK_NUKI = tHinMstSir.MOTO_SUR_HSIR_TNK_NUKI + tHinMstSir.UP_SUR_TNK
                        If tHinMstSir.SUR_HSIR_TNK_NUKI < 0 Then
                            tHinMstSir.SUR_HSIR_TNK_NUKI = 0
                        End If
                        tHinMstSir.KousinSiji = True
                    End If
                End If

                '重のを更新
                If tHinMstSir.UP_JUR_TNK <> 0 Then
                    ' The JUR_ pair follows the same steps with JurTnk.
                    If tHinMstSir.MOTO_JUR_HGEN_TNK_NUKI <> 0 Then
                        tHinMstSir.JUR_HGEN_TNK_NUKI = tHinMstSir.MOTO_JUR_HGEN_TNK_NUKI + tHinMstSir.UP_JUR_TNK
                        If tHinMstSir.JUR_HGEN_TNK_NUKI < 0 Then
                            tHinMstSir.JUR_HGEN_TNK_NUKI = 0
                        End If
                        tHinMstSir.KousinSiji = True
                    End If
                    If tHinMstSir.MOTO_JUR_HSIR_TNK_NUKI <> 0 Then
                        tHinMstSir.JUR_HSIR_TNK_NUKI = tHinMstSir.MOTO_JUR_HSIR_TNK_NUKI + tHinMstSir.UP_JUR_TNK
                        If tHinMstSir.JUR_HSIR_TNK_NUKI < 0 Then
                            tHinMstSir.JUR_HSIR_TNK_NUKI = 0
                        End If
                        tHinMstSir.KousinSiji = True
                    End If
                End If

                '以降でマスタの更新をする際に備えて、外した単価(0 or マイナス)をオリジナル単価に戻す。
                tHinMstSir.UP_SUR_TNK = m_UpJoken.SurTnk
                tHinMstSir.UP_JUR_TNK = m_UpJoken.JurTnk

                '更新対象リストへの反映
                m_ListHinMstSir(i) = tHinMstSir
                ' Only marked rows reach Update_M52_HIN_Sir and add to m_UpCnt. Unchanged rows get
                ' no history body either.
                If tHinMstSir.KousinSiji Then
                    '更新（1件ごと）
                    Select Case Update_M52_HIN_Sir(tHinMstSir, PO_ErrMsg)
                        Case 15
                        Case 0
                            '正常終了
                            m_UpCnt += 1
                        ' An UPDATE failure leaves the loop, and the rollback in Finally undoes
                        ' the rows already updated.
                        Case Else
                            Exit Try
                    End Select
                End If

            Next '(2014/02/10追加)

            '一件でも更新があった場合
            If m_UpCnt <> 0 Then
                'テーブルへの追加
                Select Case InsertRireki(PO_ErrMsg)
                    Case 0 '正常終了
                    ' A history failure rolls back the price UPDATEs as well.
                    Case Else
                        Exit Try
                End Select
            End If

            '正常終了のコミット
            gcnnMain.Commit()
            wAbortFlg = False

            wFunctionReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            '処理中画面を閉じる
            If wFrmProgRate IsNot Nothing Then wFrmProgRate.Close()
            ' The run title is put in front of any message, including the one for no targets.
            If PO_ErrMsg <> "" Then PO_ErrMsg = ("単価一括変更" & vbCrLf) & PO_ErrMsg

            'トランザクション中ならロールバック
            If wAbortFlg Then
                ' Undoes every statement since BeginTrans when the run stopped before Commit.
                gcnnMain.RollBack()
                wAbortFlg = False
            End If

        End Try
        Return wFunctionReturn

    End Function

    ''' <summary>
    ''' 更新対象マスタ情報取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTaisyoMst_HinSir(ByRef PO_ErrMsg As String) As Integer
        Dim tDs As DataSet
        Dim iRet As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Dim wFunctionReturn As Integer = -255

        Dim wtHinMstSir As New HinMstSir

        Try
            PO_ErrMsg = ""

            ' A new list is created on every call, and earlier contents are dropped.
            m_ListHinMstSir = New List(Of HinMstSir)

            strSql.Length = 0
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("HIN_CD, ")
            ' The SELECT lists HGEN before HSIR, unlike the structure. Every value is read by
            ' column name, so the order does not matter.
            strSql.AppendLine("SUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("SUR_HSIR_TNK_NUKI, ")
            strSql.AppendLine("JUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("JUR_HSIR_TNK_NUKI ")
            strSql.AppendLine("FROM M52_HIN ")
            strSql.AppendLine("WHERE  ")
            ' Each optional filter ends in AND, and the company filter closes the clause, so
            ' any combination of filters is valid.
            With m_UpJoken
                If .JigyouCd <> "" Then
                    strSql.AppendLine("JIGYOU_CD = '" & EscSql(.JigyouCd) & "' AND ")
                End If
                If .KousyuCd <> "" Then
                    strSql.AppendLine("KOUSYU_CD = '" & EscSql(.KousyuCd) & "' AND ")
                End If
                If .KeijouCd <> "" Then
                    strSql.AppendLine("KEIJOU_CD = '" & EscSql(.KeijouCd) & "' AND ")
                End If
            End With
            ' The company filter always closes the WHERE clause.
            strSql.AppendLine("KAISYA_CD ='" & EscSql(gstrKaiCd) & "' ")

            '商品マスタを取得
            tDs = New DataSet
            iRet = gcnnMain.ExecuteAdapter(strSql.ToString, tDs, "")
            Select Case iRet
                Case Com01Err.Ok               '成功
                ' Returns 15 with PO_ErrMsg empty, and the caller supplies the message.
                Case Com01Err.Inv       '失敗(該当データなし)
                    wFunctionReturn = 15
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "変更対象のマスタ取得に失敗しました"
                    Exit Try
            End Select

            ' Rows are added in query order, which later sets the MEI_SEQ order of the history
            ' bodies.
            For cnt As Integer = 0 To tDs.Tables(0).Rows.Count - 1
                Dim RowCur As DataRow = tDs.Tables(0).Rows(cnt)

                wtHinMstSir.Initialize()
                ' The trimmed code is used in the UPDATE and the history body.
                wtHinMstSir.HIN_CD = CStr(RowCur("HIN_CD")).Trim
                ' The stored prices become the MOTO_ values. A NULL makes CDec throw and the
                ' fetch returns -255.
                wtHinMstSir.MOTO_SUR_HGEN_TNK_NUKI = CDec(RowCur("SUR_HGEN_TNK_NUKI"))
                wtHinMstSir.MOTO_SUR_HSIR_TNK_NUKI = CDec(RowCur("SUR_HSIR_TNK_NUKI"))
                wtHinMstSir.MOTO_JUR_HGEN_TNK_NUKI = CDec(RowCur("JUR_HGEN_TNK_NUKI"))
                wtHinMstSir.MOTO_JUR_HSIR_TNK_NUKI = CDec(RowCur("JUR_HSIR_TNK_NUKI"))

                m_ListHinMstSir.Add(wtHinMstSir)
            Next
            wFunctionReturn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If tDs IsNot Nothing Then
                    tDs.Dispose()
                    tDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return wFunctionReturn
    End Function

    ''' <summary>
    ''' 商品マスタの更新
    ''' </summary>
    ''' <param name="PI_tHinMstSir">更新情報</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Update_M52_HIN_Sir(ByVal PI_tHinMstSir As HinMstSir, ByRef PO_ErrMsg As String) As Integer
        Dim wfunctionreturn As Integer = -255

        Dim iRet As Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSql.Length = 0
            ' One UPDATE is issued per product, matched by code and company.
            strSql.AppendLine("UPDATE M52_HIN SET ")

            ' Columns still at -1 keep their table value, and MNT_YMD closes the SET list.
            If PI_tHinMstSir.SUR_HGEN_TNK_NUKI <> -1 Then
                ' Written as an unquoted numeric literal, like the sale price columns.
                strSql.AppendLine("SUR_HGEN_TNK_NUKI =" & CStr(PI_tHinMstSir.SUR_HGEN_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstSir.SUR_HSIR_TNK_NUKI <> -1 Then
                strSql.AppendLine("SUR_HSIR_TNK_NUKI =" & CStr(PI_tHinMstSir.SUR_HSIR_TNK_NUKI) & ", ")
            End If

            If PI_tHinMstSir.JUR_HGEN_TNK_NUKI <> -1 Then
                strSql.AppendLine("JUR_HGEN_TNK_NUKI =" & CStr(PI_tHinMstSir.JUR_HGEN_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstSir.JUR_HSIR_TNK_NUKI <> -1 Then
                strSql.AppendLine("JUR_HSIR_TNK_NUKI =" & CStr(PI_tHinMstSir.JUR_HSIR_TNK_NUKI) & ", ")
            End If

            strSql.AppendLine("MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine("HIN_CD ='" & EscSql(PI_tHinMstSir.HIN_CD) & "' AND " _
                & "KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            ' Runs inside the caller's transaction.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                Case Com01Err.Ok               '成功
                ' A lock conflict gets its own message. Any failure returns -255 and ends the
                ' caller's loop.
                Case Com01Err.LockErr          '排他問題発生時
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "商品マスタの更新に失敗しました。"
                    Exit Try
            End Select

            wfunctionreturn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wfunctionreturn
    End Function

    '------------------------------------------------------------------------------------------
    '履歴ボディへの追加（商品マスタ仕入特殊処理）
    '------------------------------------------------------------------------------------------
    Public Function Insert_F72_RIREKI_BD_M52SIR(ByVal PI_MaxDataNo As Integer _
                                              , ByVal PI_MeiSeq As Integer _
                                              , ByVal PI_TrkYmd As String _
                                              , ByVal PI_tHinMstSir As HinMstSir _
                                              , ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Com01Err
        Dim strSql As New StringBuilder
        Dim wFunctionReturn As Integer = -255
        Try
            PO_ErrMsg = ""

            strSql.Length = 0

            ' This is the same +1 as in the header insert, applied to a ByVal copy, so each
            ' body gets the header's DATA_NO.
            PI_MaxDataNo += 1

            ' Same body table as the sale price bodies, but with the four HGEN and HSIR before and
            ' after columns instead of the ten sale price columns.
            strSql.AppendLine("INSERT INTO F72_TNK_RIREKI_BD ")
            strSql.AppendLine("( ")
            strSql.AppendLine("KAISYA_CD, ")
            strSql.AppendLine("DATA_NO, ")
            strSql.AppendLine("MEI_SEQ, ")
            strSql.AppendLine("JIGYOU_CD, ")
            strSql.AppendLine("KOUSYU_CD, ")
            strSql.AppendLine("KEIJOU_CD, ")
            strSql.AppendLine("HIN_CD, ")
            ' Before values come first, then after values, each in the order SUR_HGEN, SUR_HSIR,
            ' JUR_HGEN, JUR_HSIR. The VALUES list below keeps the same order.
            strSql.AppendLine("MOTO_SUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("MOTO_SUR_HSIR_TNK_NUKI, ")
            strSql.AppendLine("MOTO_JUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("MOTO_JUR_HSIR_TNK_NUKI, ")
            strSql.AppendLine("SUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("SUR_HSIR_TNK_NUKI, ")
            strSql.AppendLine("JUR_HGEN_TNK_NUKI, ")
            strSql.AppendLine("JUR_HSIR_TNK_NUKI, ")
            strSql.AppendLine("TRK_YMD ")
            strSql.AppendLine(")VALUES( ")
            strSql.AppendLine("'" & EscSql(gstrKaiCd) & "', ")
            strSql.AppendLine(CStr(PI_MaxDataNo) & ", ")
            strSql.AppendLine(CStr(PI_MeiSeq) & ", ")
            ' These three come from the search conditions, not from the product row, so they
            ' are empty when that filter was not used.
            strSql.AppendLine("'" & EscSql(m_UpJoken.JigyouCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.KousyuCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.KeijouCd) & "', ")
            strSql.AppendLine("'" & EscSql(PI_tHinMstSir.HIN_CD) & "', ")
            '変更前
            strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_SUR_HGEN_TNK_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_SUR_HSIR_TNK_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_JUR_HGEN_TNK_NUKI) & ", ")
            strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_JUR_HSIR_TNK_NUKI) & ", ")
            '変更後
            If PI_tHinMstSir.SUR_HGEN_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstSir.SUR_HGEN_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_SUR_HGEN_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstSir.SUR_HSIR_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstSir.SUR_HSIR_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_SUR_HSIR_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstSir.JUR_HGEN_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstSir.JUR_HGEN_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_JUR_HGEN_TNK_NUKI) & ", ")
            End If
            If PI_tHinMstSir.JUR_HSIR_TNK_NUKI <> -1 Then
                strSql.AppendLine(CStr(PI_tHinMstSir.JUR_HSIR_TNK_NUKI) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tHinMstSir.MOTO_JUR_HSIR_TNK_NUKI) & ", ")
            End If

            ' The shared server time from InsertRireki.
            strSql.AppendLine("'" & PI_TrkYmd & "' ")
            strSql.AppendLine(") ")

            ' PrKeyErr and LockErr get their own messages. Any failure returns -255 and stops
            ' InsertRireki.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "履歴ﾎﾞﾃﾞｨの追加に失敗しました。"
                    Exit Try
            End Select

            wFunctionReturn = 0       '終了
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wFunctionReturn
    End Function

#End Region

#Region "鋼種単価マスタ単価一括更新"
    ''' <summary>
    ''' GetTaisyoMst_Kousyu fills this list, and InsertRireki reads it back when UpdTaisyo is
    ''' Kousyu.
    ''' </summary>
    Private m_ListKousyuMst As List(Of KousyuMst)

    ''' <summary>
    ''' Same flow as RecalcHinMst_UriTnk, applied to M59_KOUSYU_TNK. Here TANKA_KBN decides
    ''' which pair of amounts a row takes.
    ''' </summary>
    Public Function RecalcKousyuTnk(ByVal PI_OwnerForm As System.Windows.Forms.Form, ByRef PO_ErrMsg As String) As Integer
        ' Returns 15 when no row matched, 0 after Commit, and -255 on any failure.
        Dim wFunctionReturn As Integer = -255
        Dim wAbortFlg As Boolean = False

        Dim tKousyuMst As New KousyuMst

        Dim wFrmProgRate As FRM_COM09_001 = Nothing
        Try
            wFrmProgRate = New FRM_COM09_001(PI_OwnerForm, True, {"商品マスタ単価更新"})

            '鋼種単価マスタ情報取得
            Select Case GetTaisyoMst_Kousyu(PO_ErrMsg)
                ' No row matched the conditions, so the run returns 15 without opening a
                ' transaction.
                Case 15
                    wFunctionReturn = 15
                    PO_ErrMsg = "更新対象のマスタはありませんでした"
                    Exit Try
                Case 0
                    '正常終了
                Case Else
                    Exit Try
            End Select

            ' wAbortFlg is set only when the transaction opened, so Finally never rolls back one
            ' that did not.
            If gcnnMain.BeginTrans() <> Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                '初期化
                wAbortFlg = True
            End If

            ' The list holds the rows GetTaisyoMst_Kousyu read for the current conditions.
            For i As Integer = 0 To m_ListKousyuMst.Count - 1
                tKousyuMst.Initialize()
                '対象リストから商品を吸い出し
                tKousyuMst = m_ListKousyuMst(i)

                '更新単価を設定
                tKousyuMst.UP_SUR_TNK = m_UpJoken.SurTnk
                tKousyuMst.UP_JUR_TNK = m_UpJoken.JurTnk
                ' Only this run reads the _Cut amounts; the product master runs ignore them.
                tKousyuMst.UP_SUR_TNK_CUT = m_UpJoken.SurTnk_Cut
                tKousyuMst.UP_JUR_TNK_CUT = m_UpJoken.JurTnk_Cut

                ' Rows with TANKA_KBN P take SurTnk and SurTnk_Cut, and rows with K take
                ' JurTnk and JurTnk_Cut. Rows with any other value are never changed. TANKA
                ' and CUT_TANKA are adjusted independently, so a row may change only one of
                ' them.
                If tKousyuMst.TANKA_KBN = "P" Then
                    '販売単価を更新
                    If tKousyuMst.UP_SUR_TNK <> 0 Then
                        ' As in the product master, a stored 0 is left alone and the result is
                        ' clamped at 0. With an amount of -50, 30 becomes 0.
                        If tKousyuMst.MOTO_TANKA <> 0 Then
                            ' On a P row with SurTnk +20, a stored TANKA of 180 becomes 200.
                            ' JurTnk is not read for this row.
                            tKousyuMst.TANKA = tKousyuMst.MOTO_TANKA + tKousyuMst.UP_SUR_TNK
                            If tKousyuMst.TANKA < 0 Then
                                tKousyuMst.TANKA = 0
                            End If
                            tKousyuMst.KousinSiji = True
                        End If
                    End If
                    'カット販売単価を更新
                    If tKousyuMst.UP_SUR_TNK_CUT <> 0 Then
                        ' With SurTnk_Cut at 0 this block is skipped and CUT_TANKA stays -1. The
                        ' UPDATE then leaves CUT_TANKA out even when TANKA changed.
                        If tKousyuMst.MOTO_CUT_TANKA <> 0 Then
                            tKousyuMst.CUT_TANKA = tKousyuMst.MOTO_CUT_TANKA + tKousyuMst.UP_SUR_TNK_CUT
                            If tKousyuMst.CUT_TANKA < 0 Then
                                tKousyuMst.CUT_TANKA = 0
                            End If
                            tKousyuMst.KousinSiji = True
                        End If
                    End If
                End If

                ' A separate If rather than ElseIf. A trimmed TANKA_KBN cannot equal both P and K,
                ' so at most one of the two blocks runs for a row.
                If tKousyuMst.TANKA_KBN = "K" Then
                    '原単価を更新
                    If tKousyuMst.UP_JUR_TNK <> 0 Then
                        ' A stored 0 is left alone and the result is clamped at 0, the same as
                        ' on the P side.
                        If tKousyuMst.MOTO_TANKA <> 0 Then
                            ' On a K row with JurTnk -30, a stored TANKA of 100 becomes 70.
                            tKousyuMst.TANKA = tKousyuMst.MOTO_TANKA + tKousyuMst.UP_JUR_TNK
                            If tKousyuMst.TANKA < 0 Then
                                tKousyuMst.TANKA = 0
                            End If
                            tKousyuMst.KousinSiji = True
                        End If
                    End If
                    'カット原単価を更新
                    If tKousyuMst.UP_JUR_TNK_CUT <> 0 Then
                        ' With JurTnk_Cut +10, a stored CUT_TANKA of 40 becomes 50, while a stored
                        ' 0 stays untouched.
                        If tKousyuMst.MOTO_CUT_TANKA <> 0 Then
                            tKousyuMst.CUT_TANKA = tKousyuMst.MOTO_CUT_TANKA + tKousyuMst.UP_JUR_TNK_CUT
                            If tKousyuMst.CUT_TANKA < 0 Then
                                tKousyuMst.CUT_TANKA = 0
                            End If
                            tKousyuMst.KousinSiji = True
                        End If
                    End If
                End If


                '以降でマスタの更新をする際に備えて、外した単価(0 or マイナス)をオリジナル単価に戻す。
                tKousyuMst.UP_SUR_TNK = m_UpJoken.SurTnk
                tKousyuMst.UP_JUR_TNK = m_UpJoken.JurTnk
                tKousyuMst.UP_SUR_TNK_CUT = m_UpJoken.SurTnk_Cut
                tKousyuMst.UP_JUR_TNK_CUT = m_UpJoken.JurTnk_Cut

                '更新対象リストへの反映
                m_ListKousyuMst(i) = tKousyuMst
                ' Each marked row gets one UPDATE, keyed by all of the row's key columns and the
                ' company.
                If tKousyuMst.KousinSiji Then
                    '更新（1件ごと）
                    Select Case Update_M59_KOUSYU_TNK(tKousyuMst, PO_ErrMsg)
                        Case 15
                        Case 0
                            '正常終了
                            m_UpCnt += 1
                        Case Else
                            ' Any UPDATE failure ends the loop, and the rollback in Finally undoes
                            ' the rows already changed.
                            Exit Try
                    End Select
                End If

            Next '(2014/02/10追加)

            '一件でも更新があった場合
            If m_UpCnt <> 0 Then
                'テーブルへの追加
                Select Case InsertRireki(PO_ErrMsg)
                    Case 0 '正常終了
                    Case Else
                        ' A history failure rolls back the price UPDATEs too.
                        Exit Try
                End Select
            End If

            '正常終了のコミット
            gcnnMain.Commit()
            wAbortFlg = False

            wFunctionReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            '処理中画面を閉じる
            If wFrmProgRate IsNot Nothing Then wFrmProgRate.Close()
            ' The title line is added to any message, including the no-target message.
            If PO_ErrMsg <> "" Then PO_ErrMsg = ("単価一括変更" & vbCrLf) & PO_ErrMsg

            'トランザクション中ならロールバック
            If wAbortFlg Then
                ' Undoes the UPDATEs and history rows of a run that stopped before Commit.
                gcnnMain.RollBack()
                wAbortFlg = False
            End If

        End Try
        Return wFunctionReturn

    End Function

    ''' <summary>
    ''' 更新対象マスタ情報取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTaisyoMst_Kousyu(ByRef PO_ErrMsg As String) As Integer
        Dim tDs As DataSet
        Dim iRet As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Dim wFunctionReturn As Integer = -255

        Dim wtKousyuMst As New KousyuMst

        Try
            PO_ErrMsg = ""

            ' A new list is created on every call.
            m_ListKousyuMst = New List(Of KousyuMst)

            strSql.Length = 0
            ' The key columns are selected because the UPDATE has to find each row again by all of
            ' them.
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("JIGYOU_CD, ")
            strSql.AppendLine("TANKA_KBN, ")
            strSql.AppendLine("KOUSYU_CD, ")
            strSql.AppendLine("KEIJOU_CD, ")
            strSql.AppendLine("TOKSK_RANK_CD, ")
            strSql.AppendLine("TO_SUNPOU_1, ")
            strSql.AppendLine("TO_SUNPOU_2, ")
            strSql.AppendLine("TO_SUNPOU_4, ")
            ' TANKA and CUT_TANKA become MOTO_TANKA and MOTO_CUT_TANKA.
            strSql.AppendLine("TANKA, ")
            strSql.AppendLine("CUT_TANKA ")
            strSql.AppendLine("FROM M59_KOUSYU_TNK ")
            strSql.AppendLine("WHERE  ")
            ' Each optional filter ends in AND, and the company filter closes the clause, so
            ' any combination of filters is valid.
            With m_UpJoken
                If .JigyouCd <> "" Then
                    strSql.AppendLine("JIGYOU_CD = '" & EscSql(.JigyouCd) & "' AND ")
                End If
                If .KousyuCd <> "" Then
                    strSql.AppendLine("KOUSYU_CD = '" & EscSql(.KousyuCd) & "' AND ")
                End If
                If .KeijouCd <> "" Then
                    strSql.AppendLine("KEIJOU_CD = '" & EscSql(.KeijouCd) & "' AND ")
                End If
                ' TokskRankBlank takes precedence over TokskRankCd and selects only rows whose
                ' rank code is an empty string.
                If .TokskRankBlank = True Then  '特殊ランクCD選択中は「''」値を条件にする
                    ' The header still records TokskRankCd as entered alongside the flag, so both
                    ' appear in the history even though only the flag filtered.
                    strSql.AppendLine("TOKSK_RANK_CD = '' AND ")
                Else                          '上記以外
                    If .TokskRankCd <> "" Then
                        strSql.AppendLine("TOKSK_RANK_CD = '" & EscSql(.TokskRankCd) & "' AND ")
                    End If
                End If
                ' Size bounds are inclusive, and each end is optional. CDec throws on text
                ' that is not a number, which ends the fetch with -255 before any transaction
                ' starts.
                If .Sunpou_1_Fr <> "" Then
                    ' With Sunpou_1_Fr 10 and Sunpou_1_To 20, rows with TO_SUNPOU_1 from 10
                    ' through 20 are kept. An empty bound leaves that side open.
                    strSql.AppendLine("TO_SUNPOU_1 >= '" & CDec(.Sunpou_1_Fr) & "' AND ")
                End If
                If .Sunpou_1_To <> "" Then
                    strSql.AppendLine("TO_SUNPOU_1 <= '" & CDec(.Sunpou_1_To) & "' AND ")
                End If
                If .Sunpou_2_Fr <> "" Then
                    strSql.AppendLine("TO_SUNPOU_2 >= '" & CDec(.Sunpou_2_Fr) & "' AND ")
                End If
                If .Sunpou_2_To <> "" Then
                    strSql.AppendLine("TO_SUNPOU_2 <= '" & CDec(.Sunpou_2_To) & "' AND ")
                End If
                If .Sunpou_4_Fr <> "" Then
                    strSql.AppendLine("TO_SUNPOU_4 >= '" & CDec(.Sunpou_4_Fr) & "' AND ")
                End If
                If .Sunpou_4_To <> "" Then
                    strSql.AppendLine("TO_SUNPOU_4 <= '" & CDec(.Sunpou_4_To) & "' AND ")
                End If
            End With
            ' The company filter always closes the clause.
            strSql.AppendLine("KAISYA_CD ='" & EscSql(gstrKaiCd) & "' ")

            '鋼種単価マスタを取得
            tDs = New DataSet
            ' The result code decides between success, the no-rows result 15 and failure.
            iRet = gcnnMain.ExecuteAdapter(strSql.ToString, tDs, "")
            Select Case iRet
                Case Com01Err.Ok               '成功
                Case Com01Err.Inv       '失敗(該当データなし)
                    wFunctionReturn = 15
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "変更対象のマスタ取得に失敗しました"
                    Exit Try
            End Select

            ' Rows are added in query order, which becomes the MEI_SEQ order of the history
            ' bodies.
            For cnt As Integer = 0 To tDs.Tables(0).Rows.Count - 1
                Dim RowCur As DataRow = tDs.Tables(0).Rows(cnt)

                wtKousyuMst.Initialize()

                '共通キー
                wtKousyuMst.JIGYOU_CD = CStr(RowCur("JIGYOU_CD")).Trim
                ' Trimmed so that trailing spaces do not break the P and K comparisons in
                ' RecalcKousyuTnk. The trimmed value is also what the UPDATE matches.
                wtKousyuMst.TANKA_KBN = CStr(RowCur("TANKA_KBN")).Trim
                wtKousyuMst.KOUSYU_CD = CStr(RowCur("KOUSYU_CD")).Trim
                wtKousyuMst.KEIJOU_CD = CStr(RowCur("KEIJOU_CD")).Trim
                wtKousyuMst.TOKSK_RANK_CD = CStr(RowCur("TOKSK_RANK_CD")).Trim
                ' Sizes are read as Decimal. The UPDATE writes them back through CStr, so the row
                ' is found by the text form of the number.
                wtKousyuMst.TO_SUNPOU_1 = CDec(RowCur("TO_SUNPOU_1"))
                wtKousyuMst.TO_SUNPOU_2 = CDec(RowCur("TO_SUNPOU_2"))
                wtKousyuMst.TO_SUNPOU_4 = CDec(RowCur("TO_SUNPOU_4"))
                '値段キー
                wtKousyuMst.MOTO_TANKA = CDec(RowCur("TANKA"))
                wtKousyuMst.MOTO_CUT_TANKA = CDec(RowCur("CUT_TANKA"))
                m_ListKousyuMst.Add(wtKousyuMst)
            Next
            ' Reached only when every row converted. A conversion failure returns -255 before any
            ' transaction opens.
            wFunctionReturn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If tDs IsNot Nothing Then
                    tDs.Dispose()
                    tDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return wFunctionReturn
    End Function

    ''' <summary>
    ''' 鋼種単価マスタの更新
    ''' </summary>
    ''' <param name="PI_tHinMstSir">更新情報</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Update_M59_KOUSYU_TNK(ByVal PI_tHinMstSir As KousyuMst, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when RunSql reports Ok, and -255 with PO_ErrMsg set otherwise.
        Dim wfunctionreturn As Integer = -255

        Dim iRet As Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSql.Length = 0
            ' One UPDATE is issued per grade and shape row.
            strSql.AppendLine("UPDATE M59_KOUSYU_TNK SET ")

            ' A column still at -1 is left out. MNT_YMD is always appended last without a
            ' comma, so the SET list is well formed.
            If PI_tHinMstSir.TANKA <> -1 Then
                ' With both prices changed, the SET list reads TANKA =200, CUT_TANKA =50, then
                ' MNT_YMD. With only CUT_TANKA changed, TANKA is left out.
                strSql.AppendLine("TANKA =" & CStr(PI_tHinMstSir.TANKA) & ", ")
            End If
            If PI_tHinMstSir.CUT_TANKA <> -1 Then
                strSql.AppendLine("CUT_TANKA =" & CStr(PI_tHinMstSir.CUT_TANKA) & ", ")
            End If

            strSql.AppendLine("MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "' ")
            strSql.AppendLine("WHERE ")
            ' TANKA_KBN is part of the key, so a P row and a K row with the same other keys are
            ' distinct rows and are updated separately.
            strSql.AppendLine("JIGYOU_CD ='" & EscSql(PI_tHinMstSir.JIGYOU_CD) & "' AND  ")
            strSql.AppendLine("TANKA_KBN ='" & EscSql(PI_tHinMstSir.TANKA_KBN) & "' AND  ")
            strSql.AppendLine("KOUSYU_CD ='" & EscSql(PI_tHinMstSir.KOUSYU_CD) & "' AND  ")
            strSql.AppendLine("KEIJOU_CD ='" & EscSql(PI_tHinMstSir.KEIJOU_CD) & "' AND  ")
            strSql.AppendLine("TOKSK_RANK_CD ='" & EscSql(PI_tHinMstSir.TOKSK_RANK_CD) & "' AND  ")
            ' The row is identified by every key column read in GetTaisyoMst_Kousyu, including
            ' the three sizes written as text by CStr.
            strSql.AppendLine("TO_SUNPOU_1 ='" & CStr(PI_tHinMstSir.TO_SUNPOU_1) & "' AND  ")
            strSql.AppendLine("TO_SUNPOU_2 ='" & CStr(PI_tHinMstSir.TO_SUNPOU_2) & "' AND  ")
            strSql.AppendLine("TO_SUNPOU_4 ='" & CStr(PI_tHinMstSir.TO_SUNPOU_4) & "' AND  ")
            strSql.AppendLine("KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            ' Runs inside the caller's transaction.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                Case Com01Err.Ok               '成功
                ' A lock conflict gets its own message, and any failure ends the caller's loop.
                Case Com01Err.LockErr          '排他問題発生時
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    Exit Try
                Case Else                       '失敗
                    PO_ErrMsg = "商品マスタの更新に失敗しました。"
                    Exit Try
            End Select

            wfunctionreturn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wfunctionreturn
    End Function

    '------------------------------------------------------------------------------------------
    '履歴ボディへの追加（鋼種単価マスタ）
    '------------------------------------------------------------------------------------------
    Public Function Insert_F72_RIREKI_BD_M59KOUSYU(ByVal PI_MaxDataNo As Integer _
                                              , ByVal PI_MeiSeq As Integer _
                                              , ByVal PI_TrkYmd As String _
                                              , ByVal PI_tKousyuMst As KousyuMst _
                                              , ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Com01Err
        Dim strSql As New StringBuilder
        Dim wFunctionReturn As Integer = -255
        Try
            PO_ErrMsg = ""

            strSql.Length = 0

            ' This is the same +1 as in the header insert, applied to a ByVal copy, so each
            ' body gets the header's DATA_NO.
            PI_MaxDataNo += 1

            ' Same body table as the product bodies, but with this run's key columns and the two
            ' before and after price pairs.
            strSql.AppendLine("INSERT INTO F72_TNK_RIREKI_BD ")
            strSql.AppendLine("( ")
            strSql.AppendLine("KAISYA_CD, ")
            strSql.AppendLine("DATA_NO, ")
            strSql.AppendLine("MEI_SEQ, ")
            strSql.AppendLine("JIGYOU_CD, ")
            strSql.AppendLine("TANKA_KBN, ")
            strSql.AppendLine("KOUSYU_CD, ")
            strSql.AppendLine("KEIJOU_CD, ")
            strSql.AppendLine("TOKSK_RANK_CD, ")
            strSql.AppendLine("TO_SUNPOU_1, ")
            strSql.AppendLine("TO_SUNPOU_2, ")
            strSql.AppendLine("TO_SUNPOU_4, ")
            ' MOTO_KOUSYU_TNK and KOUSYU_TNK carry TANKA, while the two _CUT columns carry
            ' CUT_TANKA.
            strSql.AppendLine("MOTO_KOUSYU_TNK, ")
            strSql.AppendLine("MOTO_KOUSYU_TNK_CUT, ")
            strSql.AppendLine("KOUSYU_TNK, ")
            strSql.AppendLine("KOUSYU_TNK_CUT, ")
            strSql.AppendLine("TRK_YMD ")
            strSql.AppendLine(")VALUES( ")
            strSql.AppendLine("'" & EscSql(gstrKaiCd) & "', ")
            strSql.AppendLine(CStr(PI_MaxDataNo) & ", ")
            strSql.AppendLine(CStr(PI_MeiSeq) & ", ")
            ' Unlike the product bodies, the key columns here come from the row itself.
            strSql.AppendLine("'" & EscSql(PI_tKousyuMst.JIGYOU_CD) & "', ")
            strSql.AppendLine("'" & EscSql(PI_tKousyuMst.TANKA_KBN) & "', ")
            strSql.AppendLine("'" & EscSql(PI_tKousyuMst.KOUSYU_CD) & "', ")
            strSql.AppendLine("'" & EscSql(PI_tKousyuMst.KEIJOU_CD) & "', ")
            strSql.AppendLine("'" & EscSql(PI_tKousyuMst.TOKSK_RANK_CD) & "', ")
            ' Sizes are written as text through CStr, as in the UPDATE key.
            strSql.AppendLine("'" & CStr(PI_tKousyuMst.TO_SUNPOU_1) & "', ")
            strSql.AppendLine("'" & CStr(PI_tKousyuMst.TO_SUNPOU_2) & "', ")
            strSql.AppendLine("'" & CStr(PI_tKousyuMst.TO_SUNPOU_4) & "', ")
            strSql.AppendLine(CStr(PI_tKousyuMst.MOTO_TANKA) & ", ")
            strSql.AppendLine(CStr(PI_tKousyuMst.MOTO_CUT_TANKA) & ", ")
            '変更後
            If PI_tKousyuMst.TANKA <> -1 Then
                strSql.AppendLine(CStr(PI_tKousyuMst.TANKA) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tKousyuMst.MOTO_TANKA) & ", ")
            End If
            If PI_tKousyuMst.CUT_TANKA <> -1 Then
                strSql.AppendLine(CStr(PI_tKousyuMst.CUT_TANKA) & ", ")
            Else
                strSql.AppendLine(CStr(PI_tKousyuMst.MOTO_CUT_TANKA) & ", ")
            End If
            ' The server time read once in InsertRireki.
            strSql.AppendLine("'" & PI_TrkYmd & "' ")
            strSql.AppendLine(") ")

            ' PrKeyErr and LockErr get their own messages. Any failure returns -255 and stops
            ' InsertRireki.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。（履歴ﾎﾞﾃﾞｨ）"
                    Exit Try
                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "履歴ﾎﾞﾃﾞｨの追加に失敗しました。"
                    Exit Try
            End Select

            wFunctionReturn = 0       '終了
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wFunctionReturn
    End Function

#End Region

#Region "履歴追加"
    '------------------------------------------------------------------------------------------
    '履歴に格納
    '------------------------------------------------------------------------------------------
    Public Function InsertRireki(ByRef PO_ErrMsg As String) As Integer
        '履歴ヘッダ用
        Dim w_DataNo As Integer
        ' Returns 0 only when the header and every body were inserted. Otherwise it returns -255,
        ' with PO_ErrMsg from the failing step.
        Dim wFunctionReturn As Integer = -255
        '登録日時取得
        Dim w_TrkYmd As String = gcnnMain.GetSvrTime(False)

        '履歴ボティ用
        Dim w_tHinMstUri As New HinMstUri
        ' Each work variable receives a copy of a list entry, so reading them never changes the
        ' lists.
        Dim w_tHinMstSir As New HinMstSir
        Dim w_tKousyuMst As New KousyuMst
        ' Starts at 0. A run uses only one of the three branches below, so the count belongs to
        ' that list alone.
        Dim w_MeiSeqCnt As Integer = 0

        Try
            ' Cleared first. Every step below clears it again and sets it only on failure.
            PO_ErrMsg = ""

            '履歴ヘッダ用データ取得
            'データNo
            If GetMaxDataNo(w_DataNo, PO_ErrMsg) <> 0 Then
                ' Without a DATA_NO nothing is inserted, and the calling Recalc function rolls
                ' back.
                Exit Try
            End If

            '履歴ヘッダー登録
            Select Case Insert_F72_RIREKI_HD(w_DataNo, w_TrkYmd, PO_ErrMsg)
                ' The header is inserted before any body, under the same DATA_NO that the bodies
                ' then use.
                Case 0 '終了
                Case Else
                    ' A header failure stops before any body is written.
                    Exit Try
            End Select

            '履歴（ボディ）への登録
            Select Case m_UpJoken.UpdTaisyo
                ' UpdTaisyo chooses the branch, not the Recalc function that ran, so the two must
                ' agree. For the grade and shape table this is the list RecalcKousyuTnk filled and
                ' marked.
                Case enmTaisyo.Kousyu
                    '更新対象をループ
                    For i As Integer = 0 To m_ListKousyuMst.Count - 1
                        w_tKousyuMst.Initialize()
                        w_tKousyuMst = m_ListKousyuMst(i)
                        '対象の更新
                        If w_tKousyuMst.KousinSiji Then
                            ' MEI_SEQ counts only the marked rows, from 1 upward within this
                            ' DATA_NO, so unchanged rows leave no gap.
                            w_MeiSeqCnt += 1
                            Select Case Insert_F72_RIREKI_BD_M59KOUSYU(w_DataNo, w_MeiSeqCnt, w_TrkYmd, w_tKousyuMst, PO_ErrMsg)
                                Case 0 '終了
                                Case Else
                                    ' The first failing body stops the loop. PO_ErrMsg holds its
                                    ' message, and the caller rolls back.
                                    Exit Try
                            End Select
                        End If
                    Next i '(2014/02/10追加)
                ' Walks m_ListHinMstUri, which RecalcHinMst_UriTnk filled.
                Case enmTaisyo.MstUri
                    For i As Integer = 0 To m_ListHinMstUri.Count - 1
                        w_tHinMstUri.Initialize()
                        w_tHinMstUri = m_ListHinMstUri(i)
                        '対象の更新
                        If w_tHinMstUri.KousinSiji Then
                            w_MeiSeqCnt += 1
                            Select Case Insert_F72_RIREKI_BD_M52URI(w_DataNo, w_MeiSeqCnt, w_TrkYmd, w_tHinMstUri, PO_ErrMsg)
                                Case 0 '終了
                                Case Else
                                    Exit Try
                            End Select
                        End If
                    Next i
                ' Walks m_ListHinMstSir, which RecalcHinMst_SirTnk filled.
                Case enmTaisyo.MstSir
                    For i As Integer = 0 To m_ListHinMstSir.Count - 1
                        w_tHinMstSir.Initialize()
                        w_tHinMstSir = m_ListHinMstSir(i)
                        '対象の更新
                        If w_tHinMstSir.KousinSiji Then
                            w_MeiSeqCnt += 1
                            Select Case Insert_F72_RIREKI_BD_M52SIR(w_DataNo, w_MeiSeqCnt, w_TrkYmd, w_tHinMstSir, PO_ErrMsg)
                                Case 0 '終了
                                Case Else
                                    Exit Try
                            End Select
                        End If
                    Next i
            End Select

            ' Reached after every marked row of the chosen list has a body.
            wFunctionReturn = 0       '終了
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wFunctionReturn
    End Function

    '------------------------------------------------------------------------------------------
    '履歴データの最大データNo取得
    '------------------------------------------------------------------------------------------
    Private Function GetMaxDataNo(ByRef PO_MaxDataNo As Integer _
                                , ByRef PO_ErrMsg As String) As Integer
        ' Declared without New, so Finally disposes it only if it was created.
        Dim tDs As DataSet
        Dim strSql As New StringBuilder
        Dim wFunctionReturn As Integer = -255
        Try
            PO_ErrMsg = ""

            ' Preset to 0 so the no-row branch returns a usable value.
            PO_MaxDataNo = 0

            strSql.Length = 0
            ' TOP 1 with DATA_NO in descending order yields the highest number for this
            ' company.
            strSql.AppendLine("SELECT TOP 1 DATA_NO  ")
            strSql.AppendLine("FROM F72_TNK_RIREKI_HD  ")
            strSql.AppendLine("WHERE  ")
            ' Numbers are counted per company, so other companies' headers do not affect this one.
            strSql.AppendLine("KAISYA_CD ='" & EscSql(gstrKaiCd) & "'  ")
            'データ採番
            strSql.AppendLine("ORDER BY DATA_NO DESC  ")

            tDs = New DataSet

            Select Case gcnnMain.ExecuteAdapter(strSql.ToString, tDs, "")
                Case Com01Err.Ok               '成功
                    ' Com01Err.Ok is taken to mean at least one row came back.
                    PO_MaxDataNo = CInt(tDs.Tables(0).Rows(0)("DATA_NO"))
                ' A missing header is not an error. PO_MaxDataNo stays 0, so the first header
                ' gets 1.
                Case Com01Err.Inv       '失敗(該当データなし)
                    wFunctionReturn = 0
                    Exit Try
                Case Else                       '失敗
                    ' Any other result fails the run, and the caller rolls back.
                    PO_ErrMsg = "履歴ﾃﾞｰﾀ最大ﾃﾞｰﾀNoの取得に失敗しました"
                    Exit Try
            End Select

            wFunctionReturn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If tDs IsNot Nothing Then
                    ' Disposed on every path, and a failure while disposing is ignored.
                    tDs.Dispose()
                    tDs = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return wFunctionReturn
    End Function

    '------------------------------------------------------------------------------------------
    '履歴ヘッダへの追加
    '------------------------------------------------------------------------------------------
    Public Function Insert_F72_RIREKI_HD(ByVal PI_MaxDataNo As Integer _
                                       , ByVal PI_TrkYmd As String _
                                       , ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when RunSql reports Ok, and -255 otherwise.
        Dim iRet As Com01Err
        Dim strSql As New StringBuilder
        Dim wFunctionReturn As Integer = -255
        Try
            PO_ErrMsg = ""

            strSql.Length = 0

            ' GetMaxDataNo returns the largest DATA_NO already stored, or 0 when this company
            ' has no header yet. This function and every body insert add 1 to their own ByVal
            ' copy, so the header and all its bodies share one number. If 41 is stored, every
            ' row of this run gets 42; the very first run gets 1.
            PI_MaxDataNo += 1

            ' One header is written per run, carrying the amounts and every search condition as
            ' entered.
            strSql.AppendLine("INSERT INTO F72_TNK_RIREKI_HD ")
            strSql.AppendLine("( ")
            strSql.AppendLine("KAISYA_CD, ")
            strSql.AppendLine("DATA_NO, ")
            strSql.AppendLine("TRK_YMD, ")
            ' INPMAN takes the module-level gstrInpMan, escaped like the other text values.
            strSql.AppendLine("INPMAN, ")
            strSql.AppendLine("TAISYO, ")
            strSql.AppendLine("UP_SUR_TNK, ")
            strSql.AppendLine("UP_JUR_TNK, ")
            strSql.AppendLine("UP_SUR_TNK_CUT, ")
            strSql.AppendLine("UP_JUR_TNK_CUT, ")
            strSql.AppendLine("JOKEN_JIGYOU_CD, ")
            strSql.AppendLine("JOKEN_TOKSK_RANK_CD, ")
            strSql.AppendLine("JOKEN_TOKSK_RANK_BLANK, ")
            strSql.AppendLine("JOKEN_KOUSYU_CD, ")
            strSql.AppendLine("JOKEN_KEIJOU_CD, ")
            strSql.AppendLine("JOKEN_SUNPOU_1_FR, ")
            strSql.AppendLine("JOKEN_SUNPOU_1_TO, ")
            strSql.AppendLine("JOKEN_SUNPOU_2_FR, ")
            strSql.AppendLine("JOKEN_SUNPOU_2_TO, ")
            strSql.AppendLine("JOKEN_SUNPOU_4_FR, ")
            strSql.AppendLine("JOKEN_SUNPOU_4_TO ")
            strSql.AppendLine(")VALUES( ")
            strSql.AppendLine("'" & EscSql(gstrKaiCd) & "', ")
            ' The number after the +1, which every body of this run also receives.
            strSql.AppendLine(CStr(PI_MaxDataNo) & ", ")
            ' TRK_YMD is the server time read once in InsertRireki.
            strSql.AppendLine("'" & PI_TrkYmd & "', ")
            strSql.AppendLine("'" & EscSql(gstrInpMan) & "', ")
            '対象リストを文字列に変換
            Select Case m_UpJoken.UpdTaisyo
                ' The table name follows UpdTaisyo.
                Case enmTaisyo.Kousyu
                    strSql.AppendLine("'" & C_TAISYO_NM_KOUSYU & "', ")
                Case enmTaisyo.MstUri
                    strSql.AppendLine("'" & C_TAISYO_NM_M52URI & "', ")
                Case enmTaisyo.MstSir
                    strSql.AppendLine("'" & C_TAISYO_NM_M52SIR & "', ")
            End Select
            ' All four amounts are stored whatever the target, including the _Cut pair on product
            ' master runs.
            strSql.AppendLine(CStr(m_UpJoken.SurTnk) & ", ")
            strSql.AppendLine(CStr(m_UpJoken.JurTnk) & ", ")
            strSql.AppendLine(CStr(m_UpJoken.SurTnk_Cut) & ", ")
            strSql.AppendLine(CStr(m_UpJoken.JurTnk_Cut) & ", ")
            ' Condition codes are stored as entered, and they are empty when unused.
            strSql.AppendLine("'" & EscSql(m_UpJoken.JigyouCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.TokskRankCd) & "', ")
            ' The blank-rank flag is stored as 1 or 0.
            If m_UpJoken.TokskRankBlank Then
                strSql.AppendLine("1, ")
            Else
                strSql.AppendLine("0, ")
            End If
            strSql.AppendLine("'" & EscSql(m_UpJoken.KousyuCd) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.KeijouCd) & "', ")
            ' Size bounds are stored as entered, and they are empty when unused.
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_1_Fr) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_1_To) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_2_Fr) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_2_To) & "', ")
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_4_Fr) & "', ")
            ' The last value closes the list without a comma.
            strSql.AppendLine("'" & EscSql(m_UpJoken.Sunpou_4_To) & "' ")
            strSql.AppendLine(") ")

            ' Runs inside the caller's transaction, before any body row.
            iRet = gcnnMain.RunSql(strSql.ToString, 0)
            Select Case iRet
                ' PrKeyErr and LockErr get their own messages. Any failure returns -255, and
                ' InsertRireki then writes no bodies.
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。（履歴ﾍｯﾀﾞ）"
                    Exit Try
                Case Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。（履歴ﾍｯﾀﾞ）"
                    Exit Try
                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "履歴ﾍｯﾀﾞの追加に失敗しました。"
                    Exit Try
            End Select

            wFunctionReturn = 0       '終了
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & st.GetMethod().Name
            Exit Try
        End Try
        Return wFunctionReturn
    End Function

    '------------------------------------------------------------------------------------------
    '文字列をSQLリテラル用にエスケープ
    '------------------------------------------------------------------------------------------
    Private Function EscSql(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays within its SQL literal: a'b becomes
        ' a''b.
        Return Replace(PI_Value, "'", "''")
    End Function
#End Region

End Module
