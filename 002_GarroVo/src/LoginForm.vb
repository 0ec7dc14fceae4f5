' Partial login form fields: last DPI width, a drag flag and two mouse coordinates.
Partial Class LoginForm

    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

End Class
