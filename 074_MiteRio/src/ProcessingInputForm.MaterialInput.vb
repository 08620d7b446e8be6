' Keeps one material line of the processing input screen consistent as its fields change, working
' on the shared record _currentStockLine and storing it back into m_ZaiInfoLst at the index each
' handler receives. Each handler therefore expects _currentStockLine to hold the line for that
' index before it is called. The handlers chain so that derived values follow an edit: dimensions
' lead to unit weight, unit weight and quantity to weight, and weight and unit price to the
' amount, which then refreshes the scrap and other totals. Choosing an item loads the item master
' into the line. Resolving a lot finds it directly or through a lot stock box, reloads the item,
' and then lays the lot's warehouse, dimensions and prices over it. Each handler catches its own
' errors and shows them in a message box instead of passing them on.
Option Strict Off
Option Explicit On

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Fills the working line from an item master record, clears any lot, and derives unit weight,
    ''' weight and unit price. It then stores the line in slot PI_ZaiLstIndex and lets the
    ''' downstream handlers recompute the amount and totals. Zai_Input_On_LotNo also calls it and
    ''' afterwards overwrites the lot-specific fields, so values a lot should override must be set
    ''' here, before that overwrite.
    ''' </summary>
    Private Sub Zai_Input_On_HinCd(PI_ZaiLstIndex As Integer, PI_HinStruct As FK02.gtypHin_Rec)
        Dim strMessage As String = ""

        Try
            _currentStockLine.HIN_CD = PI_HinStruct.HIN_CD

            _currentStockLine.SUNPOU_1 = PI_HinStruct.SUNPOU_1
            _currentStockLine.SUNPOU_2 = PI_HinStruct.SUNPOU_2
            _currentStockLine.SUNPOU_4 = PI_HinStruct.SUNPOU_4

            _currentStockLine.HIN_NM1 = PI_HinStruct.HIN_NM
            _currentStockLine.KIKAKU = PI_HinStruct.HIN_NM2

            ' Only items with ZAIKO_YOUHI = 1 default to the operator's warehouse from m_Tanto;
            ' every other item starts with an empty warehouse.
            If PI_HinStruct.ZAIKO_YOUHI = 1 Then
                _currentStockLine.SOUKO_CD = m_Tanto.SOUKO_CD
                _currentStockLine.SOUKO_RM = m_Tanto.SOUKO_RM
            Else
                _currentStockLine.SOUKO_CD = ""
                _currentStockLine.SOUKO_RM = ""
            End If

            ' A newly chosen item starts without a lot. Zai_Input_On_GTankaKbn reads LOT_RENBAN 0
            ' as "no lot resolved" and takes item prices instead of lot prices.
            _currentStockLine.LOT_NO = ""
            _currentStockLine.LOT_RENBAN = 0

            ' Unit weight is worked out from the item's four dimensions, HIJYU and METUKE, with an
            ' empty lot and the Normal lot flag, so no lot data takes part. The item record's
            ' TANI_JUR is then what the line keeps.
            AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2,
                                PI_HinStruct.SUNPOU_3, PI_HinStruct.SUNPOU_4,
                                PI_HinStruct.HIJYU, PI_HinStruct.METUKE,
                                "", 0, PI_HinStruct.JUR_KEI_FL, FKDef.genmLotFl.Normal, PI_HinStruct.TANI_JUR)
            _currentStockLine.TANI_JUR = PI_HinStruct.TANI_JUR

            ' Weight comes from the new unit weight, dimension 4 and the line's current INSU, so a
            ' quantity already entered carries over to the new item.
            AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, PI_HinStruct.TANI_JUR,
                        PI_HinStruct.SUNPOU_4, _currentStockLine.INSU, PI_HinStruct.JUR_HSU_FL, _currentStockLine.JUR)

            _currentStockLine.G_TANKA_KBN = PI_HinStruct.G_TANKA_KBN
            ' Unit price and amount start at 0 and are only set further down, once the item's
            ' price fields are loaded.
            _currentStockLine.GENTANKA = 0
            _currentStockLine.GENKA = 0
            _currentStockLine.Kou_HIJYU = PI_HinStruct.HIJYU
            _currentStockLine.Hyo_METUKE = PI_HinStruct.METUKE
            _currentStockLine.Kei_JUR_KEI_FL = PI_HinStruct.JUR_KEI_FL
            _currentStockLine.Hin_JIGYOU_CD = PI_HinStruct.JIGYOU_CD
            _currentStockLine.Hin_JUR_HSU_FL = PI_HinStruct.JUR_HSU_FL
            _currentStockLine.Hin_LOT_FL = PI_HinStruct.LOT_FL
            _currentStockLine.Hin_ZAIKO_YOUHI = PI_HinStruct.ZAIKO_YOUHI
            _currentStockLine.Hin_GENKA_HOU = PI_HinStruct.GENKA_HOU
            _currentStockLine.Hin_SUR_KANRI_KBN = PI_HinStruct.SUR_KANRI_KBN
            _currentStockLine.Hin_KNG_HSU_FL = PI_HinStruct.KNG_HSU_FL

            ' The standard-cost pair and the stock-price pair are both seeded from the same two
            ' item fields. SUR_GENTANKA and JUR_GENTANKA, which receive lot prices in
            ' Zai_Input_On_LotNo, are cleared because no lot is set.
            _currentStockLine.Hin_SUR_HGEN_TNK_NUKI = PI_HinStruct.SUR_ZAIKO_TNK
            _currentStockLine.Hin_JUR_HGEN_TNK_NUKI = PI_HinStruct.JUR_ZAIKO_TNK
            _currentStockLine.SurGenTnk_Standard = PI_HinStruct.SUR_ZAIKO_TNK
            _currentStockLine.JurGenTnk_Standard = PI_HinStruct.JUR_ZAIKO_TNK
            _currentStockLine.Hin_SUR_ZAI_TNK = PI_HinStruct.SUR_ZAIKO_TNK
            _currentStockLine.Hin_JUR_ZAI_TNK = PI_HinStruct.JUR_ZAIKO_TNK
            _currentStockLine.SurZaikoTnk = PI_HinStruct.SUR_ZAIKO_TNK
            _currentStockLine.JurZaikoTnk = PI_HinStruct.JUR_ZAIKO_TNK

            _currentStockLine.SUR_GENTANKA = 0
            _currentStockLine.JUR_GENTANKA = 0

            ' Chooses the unit price by costing method and price basis: "K" takes the JUR variant
            ' and any other code the SUR variant. For example, StandardCost with "K" gives
            ' GENTANKA = Hin_JUR_HGEN_TNK_NUKI, which on this path equals the item's
            ' JUR_ZAIKO_TNK.
            Select Case _currentStockLine.Hin_GENKA_HOU
                Case FKDef.genmGenkaHou.StandardCost
                    If PI_HinStruct.G_TANKA_KBN = "K" Then
                        _currentStockLine.GENTANKA = _currentStockLine.Hin_JUR_HGEN_TNK_NUKI
                    Else
                        _currentStockLine.GENTANKA = _currentStockLine.Hin_SUR_HGEN_TNK_NUKI
                    End If
                Case Else
                    If PI_HinStruct.G_TANKA_KBN = "K" Then
                        _currentStockLine.GENTANKA = _currentStockLine.Hin_JUR_ZAI_TNK
                    Else
                        _currentStockLine.GENTANKA = _currentStockLine.Hin_SUR_ZAI_TNK
                    End If
            End Select

            ' The line is stored before Zai_Input_On_Insu runs, and that handler and the ones it
            ' calls store it again at the same index after recomputing weight and amount.
            m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

            ' Recomputes weight, when the item needs it, and then the amount from the unit price
            ' just chosen and the current quantity.
            Zai_Input_On_Insu(PI_ZaiLstIndex)

            ' The group number follows the list position, so slot 0 becomes group 1.
            ' Zai_Input_On_Gno then stores the line and refreshes the totals that read it.
            _currentStockLine.GROUP_NO = PI_ZaiLstIndex + 1
            Call Zai_Input_On_Gno(PI_ZaiLstIndex)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method doing the catching, so the message names
            ' this class and handler. The error is not rethrown, so the caller carries on with
            ' whatever the line held when it failed.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            ' The box appears only when a message was built; after a clean run strMessage stays
            ' empty.
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the line to an empty item: text fields blanked, numbers zeroed and every flag set to
    ''' a fixed default. Zai_Input_On_LotNo calls it when the lot number is empty or the lot lookup
    ''' fails.
    ''' </summary>
    Private Sub Zai_Input_On_HinCd_Clear(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            _currentStockLine.HIN_CD = ""

            _currentStockLine.SUNPOU_1 = 0
            _currentStockLine.SUNPOU_2 = 0
            _currentStockLine.SUNPOU_4 = 0

            _currentStockLine.HIN_NM1 = ""
            _currentStockLine.KIKAKU = ""

            _currentStockLine.SOUKO_CD = ""
            _currentStockLine.SOUKO_RM = ""

            _currentStockLine.LOT_NO = ""
            _currentStockLine.LOT_RENBAN = 0

            _currentStockLine.INSU = 0
            _currentStockLine.TANI_JUR = 0
            _currentStockLine.JUR = 0
            ' "P" is the default price basis; under it Zai_Input_On_GTankaKbn takes the SUR
            ' prices.
            _currentStockLine.G_TANKA_KBN = "P"
            _currentStockLine.GENTANKA = 0
            _currentStockLine.GENKA = 0
            _currentStockLine.Kou_HIJYU = 0
            _currentStockLine.Hyo_METUKE = 0
            ' With JUR_KEI_FL at NotNeed, later dimension, unit-weight and quantity edits skip
            ' every weight calculation until an item is chosen again.
            _currentStockLine.Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            _currentStockLine.Hin_JIGYOU_CD = ""
            _currentStockLine.Hin_JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis
            _currentStockLine.Hin_LOT_FL = FKDef.genmLotFl.Normal
            _currentStockLine.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            _currentStockLine.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            _currentStockLine.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            _currentStockLine.Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            _currentStockLine.Hin_SUR_HGEN_TNK_NUKI = 0
            _currentStockLine.Hin_JUR_HGEN_TNK_NUKI = 0
            _currentStockLine.SurGenTnk_Standard = 0
            _currentStockLine.JurGenTnk_Standard = 0
            _currentStockLine.Hin_SUR_ZAI_TNK = 0
            _currentStockLine.Hin_JUR_ZAI_TNK = 0
            _currentStockLine.SurZaikoTnk = 0
            _currentStockLine.JurZaikoTnk = 0

            _currentStockLine.SUR_GENTANKA = 0
            _currentStockLine.JUR_GENTANKA = 0

            _currentStockLine.GENTANKA = 0
            _currentStockLine.GENKA = 0

            m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

            ' An empty line gets group 0 instead of its position plus one; Zai_Input_On_Gno stores
            ' this and refreshes the totals.
            _currentStockLine.GROUP_NO = 0
            Call Zai_Input_On_Gno(PI_ZaiLstIndex)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the line's warehouse from a warehouse record. For a lot-managed item the current lot
    ''' and its prices are dropped. Because LOT_NO is then empty, Zai_Input_On_LotNo takes its
    ''' empty-lot path and Zai_Input_On_HinCd_Clear blanks the item, including the warehouse just
    ''' set.
    ''' </summary>
    Private Sub Zai_Input_On_SoukoCd(PI_ZaiLstIndex As Integer, PI_SoukoStruct As FK02.gtypSouko_Rec)
        Dim strMessage As String = ""

        Try
            _currentStockLine.SOUKO_CD = PI_SoukoStruct.SOUKO_CD
            _currentStockLine.SOUKO_RM = PI_SoukoStruct.SOUKO_RM

            If _currentStockLine.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                _currentStockLine.LOT_NO = ""
                _currentStockLine.LOT_RENBAN = 0

                _currentStockLine.SUR_GENTANKA = 0
                _currentStockLine.JUR_GENTANKA = 0
                Call Zai_Input_On_LotNo(PI_ZaiLstIndex)
            End If
            ' For items without lot control the warehouse is the only change, and nothing here is
            ' recalculated from it.
            m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a dimension edit: it recomputes unit weight and everything downstream, then drops
    ''' the lot for lot-managed items.
    ''' </summary>
    Private Sub Zai_Input_On_Sunpou(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine
                ' When weight calculation is not needed, the unit weight set at item selection
                ' stays as it is.
                If .Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed Then
                    'AutoCalc... in Zai_Input_On_Hincdで実施済み
                Else
                    ' The third dimension is passed as 0 here, while the item path and the lot
                    ' path pass their record's SUNPOU_3.
                    AutoCalc_TaniJur(.SUNPOU_1, .SUNPOU_2, 0, .SUNPOU_4,
                                        .Kou_HIJYU, .Hyo_METUKE,
                                        .LOT_NO, .LOT_RENBAN, .Kei_JUR_KEI_FL, .Hin_LOT_FL, .TANI_JUR)
                    ' Carries the new unit weight on into weight and amount.
                    Call Zai_Input_On_TaniJur(PI_ZaiLstIndex)
                End If

                ' A lot-managed line loses its lot on any dimension change, and Zai_Input_On_LotNo
                ' then clears the item through its empty-lot path, as in Zai_Input_On_SoukoCd.
                If _currentStockLine.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                    .LOT_NO = ""
                    .LOT_RENBAN = 0

                    .SUR_GENTANKA = 0
                    .JUR_GENTANKA = 0
                    Call Zai_Input_On_LotNo(PI_ZaiLstIndex)
                End If

                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine


            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a unit weight change: for items that need weight calculation it recomputes JUR from
    ''' TANI_JUR, dimension 4, INSU and Hin_JUR_HSU_FL, and Zai_Input_On_Jur then recomputes the
    ''' amount.
    ''' </summary>
    Private Sub Zai_Input_On_TaniJur(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine
                If .Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed Then
                    'AutoCalc_Jur(...)はしない仕様なので・・・
                Else
                    AutoCalc_Jur(.Kei_JUR_KEI_FL, .TANI_JUR, .SUNPOU_4, .INSU, .Hin_JUR_HSU_FL, .JUR)
                    Call Zai_Input_On_Jur(PI_ZaiLstIndex)
                End If
                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the lot number on the line. An empty number clears the item. A zero LOT_RENBAN
    ''' triggers a lookup through GetLotRenban: result 0 loads the lot, 100 opens the lot stock box,
    ''' and anything else clears the item. Loading a lot reloads its item through Zai_Input_On_HinCd
    ''' and then writes the lot's warehouse, dimensions, unit weight and prices over it.
    ''' </summary>
    Private Sub Zai_Input_On_LotNo(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""
        Dim intRtn As Integer = 0

        Try
            With _currentStockLine

                If .LOT_NO <> "" Then
                    ' A nonzero LOT_RENBAN skips the lookup and is treated as found, reading from
                    ' m_MeisaiInput_LotNo. That buffer must therefore still hold this lot's data
                    ' from an earlier lookup.
                    If .LOT_RENBAN = 0 Then
                        m_MeisaiInput_LotNo.Initialize()

                        m_MeisaiInput_LotNo.LOT_RENBAN = _currentStockLine.LOT_RENBAN

                        ' strMessage is also passed to GetLotRenban, so any text it ends up
                        ' holding is shown by the Finally block even when no exception occurs.
                        intRtn = GetLotRenban(PI_ZaiLstIndex, True, .LOT_NO, m_MeisaiInput_LotNo, strMessage)

                    Else
                        intRtn = 0

                    End If

                    If intRtn = 0 Then

                        ' Reloads the lot's item from the master by HIN_CD. On success
                        ' Zai_Input_On_HinCd resets LOT_NO, LOT_RENBAN, warehouse, dimensions and
                        ' prices, which is why the lot values are copied back only after this
                        ' call. If the search fails, the line keeps its earlier item data and
                        ' still receives the lot values.
                        intRtn = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, _
                                                                  False, FK02.FK02Siyokbn.SiyoAll, _
                                                                  "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        If intRtn = 0 Then Call Zai_Input_On_HinCd(PI_ZaiLstIndex, FK02.gusrFK02_Hin)

                        .LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN

                        .SOUKO_CD = m_MeisaiInput_LotNo.SOUKO_CD
                        .SOUKO_RM = m_MeisaiInput_LotNo.SOUKO_RM

                        _currentStockLine.SUNPOU_1 = m_MeisaiInput_LotNo.SUNPOU_1
                        _currentStockLine.SUNPOU_2 = m_MeisaiInput_LotNo.SUNPOU_2
                        _currentStockLine.SUNPOU_4 = m_MeisaiInput_LotNo.SUNPOU_4
                        _currentStockLine.LOT_NO = m_MeisaiInput_LotNo.LOT_NO
                        _currentStockLine.LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN

                        ' Unit weight is recalculated from the lot's own four dimensions together
                        ' with the item's HIJYU and METUKE. Zai_Input_On_TaniJur then recomputes
                        ' weight and amount.
                        AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4,
                                        .Kou_HIJYU, .Hyo_METUKE, m_MeisaiInput_LotNo.LOT_NO, m_MeisaiInput_LotNo.LOT_RENBAN, .Kei_JUR_KEI_FL, .Hin_LOT_FL,
                                        .TANI_JUR)
                        Call Zai_Input_On_TaniJur(PI_ZaiLstIndex)

                        ' Lot prices replace the item prices set by Zai_Input_On_HinCd. Both are
                        ' kept in SUR_GENTANKA and JUR_GENTANKA so that Zai_Input_On_GTankaKbn can
                        ' switch basis later without another lookup. For example, "K" with lot
                        ' prices 120 and 3 gives GENTANKA 3.
                        If .G_TANKA_KBN = "K" Then
                            _currentStockLine.GENTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA
                        Else
                            _currentStockLine.GENTANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA
                        End If
                        _currentStockLine.SUR_GENTANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA
                        _currentStockLine.JUR_GENTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA
                        Call Zai_Input_On_Gentanka(PI_ZaiLstIndex)

                    ElseIf intRtn = 100 Then
                        ' Opens the lot stock box with the lookup buffer. Only a return of 0 loads
                        ' a lot; any other return leaves the line as it was before it is stored
                        ' below.
                        intRtn = ShowLotZaikoBox(PI_ZaiLstIndex, True, True, _
                                              m_MeisaiInput_LotNo, "")

                        If intRtn = 0 Then
                            ' Same load order as the direct hit: master reload first, then the
                            ' lot's number, warehouse and dimensions overwrite what
                            ' Zai_Input_On_HinCd set.
                            intRtn = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, _
                                                            False, FK02.FK02Siyokbn.SiyoAll, _
                                                            "", "", "", 0, 0, 0, 0, 0, 0, 0)
                            If intRtn = 0 Then Call Zai_Input_On_HinCd(PI_ZaiLstIndex, FK02.gusrFK02_Hin)

                            .LOT_NO = m_MeisaiInput_LotNo.LOT_NO
                            .SOUKO_CD = m_MeisaiInput_LotNo.SOUKO_CD
                            .SOUKO_RM = m_MeisaiInput_LotNo.SOUKO_RM
                            .SUNPOU_1 = m_MeisaiInput_LotNo.SUNPOU_1
                            .SUNPOU_2 = m_MeisaiInput_LotNo.SUNPOU_2
                            .SUNPOU_4 = m_MeisaiInput_LotNo.SUNPOU_4

                            ' Zai_Input_On_Sunpou blanks LOT_NO and LOT_RENBAN for lot-managed
                            ' items, so it is not called here; the unit weight is recomputed below.
                            .LOT_NO = m_MeisaiInput_LotNo.LOT_NO
                            .LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN

                            AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4,
                                            .Kou_HIJYU, .Hyo_METUKE, m_MeisaiInput_LotNo.LOT_NO, m_MeisaiInput_LotNo.LOT_RENBAN, .Kei_JUR_KEI_FL, .Hin_LOT_FL,
                                            .TANI_JUR)
                            Call Zai_Input_On_TaniJur(PI_ZaiLstIndex)

                            If .G_TANKA_KBN = "K" Then
                                _currentStockLine.GENTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA
                            Else
                                _currentStockLine.GENTANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA

                            End If
                            _currentStockLine.SUR_GENTANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA
                            _currentStockLine.JUR_GENTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA
                            Call Zai_Input_On_Gentanka(PI_ZaiLstIndex)
                        End If
                    Else
                        ' A lookup result other than 0 or 100 clears the item from the line.
                        Call Zai_Input_On_HinCd_Clear(PI_ZaiLstIndex)
                    End If

                Else
                    Call Zai_Input_On_HinCd_Clear(PI_ZaiLstIndex)
                End If
                ' Runs on every path, including a cancelled lot box, so the stored line and the
                ' scrap weight and cost figures always match the final state.
                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine
                Call RefreshScrapJur_Genka()
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a quantity change: weight is recomputed only for items that need it, and then the
    ''' amount from price basis, quantity, weight, unit price and Hin_KNG_HSU_FL.
    ''' </summary>
    Private Sub Zai_Input_On_Insu(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine
                If .Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed Then
                Else
                    Call AutoCalc_Jur(.Kei_JUR_KEI_FL, .TANI_JUR, .SUNPOU_4, .INSU, .Hin_JUR_HSU_FL, .JUR)
                    Call Zai_Input_On_Jur(PI_ZaiLstIndex)
                End If

                ' The amount is computed here on every path, so items without weight calculation
                ' still get GENKA updated from the new quantity.
                Call AutoCalc_Kin(.G_TANKA_KBN, .INSU, .JUR, .GENTANKA, .Hin_KNG_HSU_FL, .GENKA)
                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a weight change: it recomputes GENKA, stores the line and refreshes the scrap weight
    ''' and cost figures.
    ''' </summary>
    Private Sub Zai_Input_On_Jur(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine
                Call AutoCalc_Kin(.G_TANKA_KBN, .INSU, .JUR, .GENTANKA, .Hin_KNG_HSU_FL, .GENKA)
                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

                Call RefreshScrapJur_Genka()
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Handles a price basis switch. Without a resolved lot the price comes from the item fields,
    ''' chosen by costing method; with a lot it comes from the lot prices stored by
    ''' Zai_Input_On_LotNo. Here the test is on "P" for the SUR price, so any other code takes the
    ''' JUR price. For example, a lot line with SUR_GENTANKA 120 and JUR_GENTANKA 3 switched away
    ''' from "P" gets GENTANKA 3.
    ''' </summary>
    Private Sub Zai_Input_On_GTankaKbn(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine

                If .LOT_RENBAN = 0 Then
                    Select Case .Hin_GENKA_HOU
                        Case FKDef.genmGenkaHou.StandardCost
                            If .G_TANKA_KBN = "P" Then
                                .GENTANKA = .Hin_SUR_HGEN_TNK_NUKI
                            Else
                                .GENTANKA = .Hin_JUR_HGEN_TNK_NUKI
                            End If
                        Case Else
                            If .G_TANKA_KBN = "P" Then
                                .GENTANKA = .Hin_SUR_ZAI_TNK
                            Else
                                .GENTANKA = .Hin_JUR_ZAI_TNK
                            End If
                    End Select
                Else
                    If .G_TANKA_KBN = "P" Then
                        .GENTANKA = .SUR_GENTANKA
                    Else
                        .GENTANKA = .JUR_GENTANKA
                    End If
                End If

                ' Zai_Input_On_Gentanka already recomputes GENKA, stores the line and refreshes
                ' the totals; the AutoCalc_Kin after it works from the same inputs.
                Call Zai_Input_On_Gentanka(PI_ZaiLstIndex)

                Call AutoCalc_Kin(.G_TANKA_KBN, .INSU, .JUR, .GENTANKA, .Hin_KNG_HSU_FL, .GENKA)

                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a unit price change: it recomputes GENKA and stores the line, lets
    ''' Zai_Input_On_Genka refresh the scrap figures, and finally calls RefreshBCGentanka with -1.
    ''' </summary>
    Private Sub Zai_Input_On_Gentanka(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            With _currentStockLine
                Call AutoCalc_Kin(.G_TANKA_KBN, .INSU, .JUR, .GENTANKA, .Hin_KNG_HSU_FL, .GENKA)

                m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine
                Call Zai_Input_On_Genka(PI_ZaiLstIndex)

                ' Called last, after the line and the scrap figures are up to date.
                Call RefreshBCGentanka(-1)
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores the line and refreshes the scrap weight and cost figures using GENKA as it stands,
    ''' without recomputing it.
    ''' </summary>
    Private Sub Zai_Input_On_Genka(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine

            Call RefreshScrapJur_Genka()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Stores the line after a group number change, then refreshes RefreshBCGentanka before the
    ''' scrap figures.
    ''' </summary>
    Private Sub Zai_Input_On_Gno(PI_ZaiLstIndex As Integer)
        Dim strMessage As String = ""

        Try
            m_ZaiInfoLst(PI_ZaiLstIndex) = _currentStockLine


            Call RefreshBCGentanka(-1)
            Call RefreshScrapJur_Genka()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class
