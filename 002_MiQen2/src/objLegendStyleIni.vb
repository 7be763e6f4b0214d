Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objLegendStyleIni
    ''' <summary>
    ''' Applies a fixed look and the given placement to the passed legend; the new object keeps no
    ''' reference or state, so the whole effect lives on that legend.
    ''' </summary>
    Sub New(ByRef Legend As Legend, newLocation As Point, newSize As Size, newAlignment As StringAlignment)
        With Legend
            .BackColor = Color.WhiteSmoke
            .ShadowColor = Color.LightGray
            .ShadowOffset = 1
            .LegendStyle = LegendStyle.Column
            ' Legend item text longer than 100 characters wraps onto further lines.
            .TextWrapThreshold = 100
            .Alignment = newAlignment
            ' Position is in percent of the chart. (26, 3) with size (23, 42) covers 26–49% across
            ' and 3–45% down.
            .Position.X = newLocation.X
            .Position.Width = newSize.Width
            .Position.Y = newLocation.Y
            .Position.Height = newSize.Height
        End With
    End Sub
End Class
