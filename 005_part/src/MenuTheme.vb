''' <summary>
''' The fonts the menu draws with. MenuFont sets the height of the ticker and exit texts; it is the
''' sans-serif face at 24 pixels. Bounds is the text row at the bottom of the screen, one menu
''' font line high, which the notice lines are sized by.
''' </summary>
Public Class MenuTheme
    Public MenuFont As New Font(FontFamily.GenericSansSerif, 24, GraphicsUnit.Pixel)

    Public ReadOnly Property Bounds As Rectangle
        Get
            Return New Rectangle(0, 0, DisplaySettings.ScreenWidth, MenuFont.Height)
        End Get
    End Property
End Class
