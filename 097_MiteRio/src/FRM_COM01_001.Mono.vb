' Mono/X11 compatibility of the base form: a form that is disabled during Load (Me.Enabled = False before
' its background load) is shown disabled by Mono and then ignores the mouse even after Me.Enabled = True.
' The form is shown enabled and disabled again once shown, unless the program changed Enabled meanwhile.
' On .NET for Windows this changes nothing a user sees.
Partial Class FRM_COM01_001
    Private m_DisabledInLoad As Boolean
    Private m_LoadToggling As Boolean

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Not Me.Enabled Then
            m_LoadToggling = True
            Me.Enabled = True
            m_LoadToggling = False
            m_DisabledInLoad = True
        End If
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        'プログラム自身が表示後にEnabledを変えた(読込完了など)場合は戻さない
        If Not m_LoadToggling Then m_DisabledInLoad = False
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        If m_DisabledInLoad Then
            m_DisabledInLoad = False
            m_LoadToggling = True
            Me.Enabled = False
            m_LoadToggling = False
        End If
        MyBase.OnShown(e)
    End Sub
End Class
