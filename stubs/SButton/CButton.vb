' Stand-in for the outside SButton control library, which cannot be had here.
' CButton is a plain Button whose ButtonTheme, ThemeColor and ShowTextEffects set its look.
Public Class CButton
    Inherits Button

    Public Enum Themes
        dark_theme
        ThemeWhite
        White
        iOffice
    End Enum

    Private _theme As Themes = Themes.White
    Private _themeColor As Color = Color.Empty
    Private _showTextEffects As Boolean = True

    Public Sub New()
        FlatStyle = FlatStyle.Flat
        ApplyTheme()
    End Sub

    Public Property ButtonTheme As Themes
        Get
            Return _theme
        End Get
        Set(value As Themes)
            _theme = value
            ApplyTheme()
        End Set
    End Property

    Public Property ThemeColor As Color
        Get
            Return _themeColor
        End Get
        Set(value As Color)
            _themeColor = value
            ApplyTheme()
        End Set
    End Property

    Public Property ShowTextEffects As Boolean
        Get
            Return _showTextEffects
        End Get
        Set(value As Boolean)
            _showTextEffects = value
            ApplyTheme()
        End Set
    End Property

    Private Sub ApplyTheme()
        Select Case _theme
            Case Themes.dark_theme
                BackColor = Color.FromArgb(45, 45, 48)
                ForeColor = Color.White
            Case Themes.iOffice
                BackColor = Color.FromArgb(230, 236, 245)
                ForeColor = Color.Black
            Case Else
                BackColor = Color.White
                ForeColor = Color.Black
        End Select
        ' The theme colour, where one is set, draws the border.
        FlatAppearance.BorderColor = If(_themeColor.IsEmpty, Color.Gray, _themeColor)
        Font = New Font(Font, If(_showTextEffects, FontStyle.Bold, FontStyle.Regular))
    End Sub
End Class
