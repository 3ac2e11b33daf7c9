''' <summary>
''' The fonts the menu draws with. MenuFont sets the height of the ticker and exit texts; it is the
''' sans-serif face at 24 pixels.
''' </summary>
Public Class MenuTheme
    Public MenuFont As New Font(FontFamily.GenericSansSerif, 24, GraphicsUnit.Pixel)
End Class
