' Supplies a fixed color palette for chart titles, text, axes, data series, grid lines and
' background. Each field is a public, writable Color, so changes apply only to the one instance.
Imports System.Drawing

Public Class peregrineColors

    Public title As Color = Color.FromArgb(204, 0, 0)
    Public title2 As Color = Color.FromArgb(102, 0, 0)
    Public text As Color = Color.FromArgb(51, 51, 51)
    Public axisx As Color = Color.FromArgb(51, 51, 51)
    Public axisy As Color = Color.FromArgb(204, 0, 0)
    Public axisy2 As Color = Color.FromArgb(51, 102, 102)
    Public chart1 As Color = Color.FromArgb(204, 0, 0)
    Public chart2 As Color = Color.FromArgb(70, 105, 125)
    Public chart3 As Color = Color.FromArgb(110, 90, 70)
    Public chart4 As Color = Color.FromArgb(51, 51, 51)
    Public chart5 As Color = Color.FromArgb(153, 153, 153)
    ''' <summary>
    ''' The four-argument FromArgb puts alpha first, so chart6 through chart10 are translucent
    ''' versions of chart1 through chart5. For example, chart6 is chart1's red with alpha 90 of 255.
    ''' </summary>
    Public chart6 As Color = Color.FromArgb(90, 204, 0, 0)
    Public chart7 As Color = Color.FromArgb(160, 70, 105, 125)
    Public chart8 As Color = Color.FromArgb(160, 110, 90, 70)
    Public chart9 As Color = Color.FromArgb(120, 51, 51, 51)
    Public chart10 As Color = Color.FromArgb(120, 153, 153, 153)
    Public chart11 As Color = Color.FromArgb(120, 153, 153, 153)
    ''' <summary>
    ''' All three grid line colors share one translucent blue-grey at alpha 100.
    ''' </summary>
    Public xgridlines As Color = Color.FromArgb(100, 75, 95, 110)
    Public ygridlines As Color = Color.FromArgb(100, 75, 95, 110)
    Public y2gridlines As Color = Color.FromArgb(100, 75, 95, 110)
    Public background As Color = Color.WhiteSmoke

End Class
