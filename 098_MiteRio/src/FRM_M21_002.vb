''' <summary>
''' A selection dialog that lets the user pick one target from a set of radio buttons, each standing
''' for a value of FRM_M21_001.enmTaisyo. The caller sets m_Taisyo before showing the form. On load,
''' the six product classification buttons take their captions from FK01 globals, and the button
''' matching m_Taisyo is checked. Clicking OK writes the checked button's value back into m_Taisyo
''' for the caller to read. TkBnr is the fallback in both directions, because radTkBnr is never
''' tested explicitly.
''' </summary>
Public Class FRM_M21_002

    ''' <summary>
    ''' Holds both the input and the result of the dialog: the load handler reads it to preselect a
    ''' button, and the OK handler overwrites it with the user's choice.
    ''' </summary>
    Public m_Taisyo As FRM_M21_001.enmTaisyo

    '***************************************************************
    '　Form_Load()　初期表示処理をします
    '***************************************************************
    Private Sub FRM_M21_002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '**************************************
        '商品分類１～６の表示
        radHnBnr1.Text = FK01.gstrHIN_BNR1
        ' Captions for all six classification buttons come from FK01 globals, so those must
        ' already hold their text before this form loads, or the buttons show whatever those
        ' fields contain at that moment.
        radHnBnr2.Text = FK01.gstrHIN_BNR2
        radHnBnr3.Text = FK01.gstrHIN_BNR3
        radHnBnr4.Text = FK01.gstrHIN_BNR4
        radHnBnr5.Text = FK01.gstrHIN_BNR5
        radHnBnr6.Text = FK01.gstrHIN_BNR6

        '前回のチェック位置
        If m_Taisyo = FRM_M21_001.enmTaisyo.Keisyo Then
            ' The tests run in the same order as in btnOK_Click, so a value passed in and
            ' confirmed unchanged comes back as the same value.
            radKeisyo.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Tani Then
            radTani.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Tiku Then
            radTiku.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.SoBnr Then
            radSoBnr.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr6 Then
            radHnBnr6.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr5 Then
            radHnBnr5.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr4 Then
            radHnBnr4.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr3 Then
            radHnBnr3.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr2 Then
            radHnBnr2.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr1 Then
            radHnBnr1.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.SkBnr Then
            radSkBnr.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.MitTeki Then
            radMitTeki.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Tekiyou Then
            radTekiyou.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Kousyu Then
            radKousyu.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Keijou Then
            radKeijou.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.TokskRank Then
            radTokskRank.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.Hyoumen Then
            radHyoumen.Checked = True
        ElseIf m_Taisyo = FRM_M21_001.enmTaisyo.KakouSyu Then
            radKakouSyu.Checked = True
        Else
            '未選択
            radTkBnr.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Maps the checked button back to an enum value. The first checked button in this chain wins.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If radKeisyo.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Keisyo
        ElseIf radTani.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Tani
        ElseIf radTiku.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Tiku
        ElseIf radSoBnr.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.SoBnr
        ElseIf radHnBnr6.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr6
        ElseIf radHnBnr5.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr5
        ElseIf radHnBnr4.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr4
        ElseIf radHnBnr3.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr3
        ElseIf radHnBnr2.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr2
        ElseIf radHnBnr1.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.HnBnr1
        ElseIf radSkBnr.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.SkBnr
        ElseIf radMitTeki.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.MitTeki
        ElseIf radTekiyou.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Tekiyou
        ElseIf radKousyu.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Kousyu
        ElseIf radKeijou.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Keijou
        ElseIf radTokskRank.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.TokskRank
        ElseIf radHyoumen.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.Hyoumen
        ElseIf radKakouSyu.Checked Then
            m_Taisyo = FRM_M21_001.enmTaisyo.KakouSyu
        Else '未選択の場合
            ' Reached when radTkBnr is checked, or when none of the listed buttons is. This
            ' mirrors the load handler, where TkBnr and any unlisted value both select radTkBnr.
            m_Taisyo = FRM_M21_001.enmTaisyo.TkBnr
        End If
    End Sub
End Class
