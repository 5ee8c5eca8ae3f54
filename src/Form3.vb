''' <summary>
''' Draws a blue cursor-arrow outline onto a bitmap the size of the form and shows it as the form's
''' background when the form loads.
''' </summary>
Public Class Form3
    Dim outlineColor As Color = Color.Blue
    Private Sub Form3_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        drawCursorOutline()
    End Sub


    Private Sub drawCursorOutline()
        Dim p As New Pen(outlineColor, 8)

        ' The bitmap takes the form's size at load, so a later resize does not redraw it.
        Dim bmp As Bitmap = New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' Seven points, with DrawPolygon closing the shape back to the first. The 8-pixel pen is
        ' centred on the line, so an x of 4 keeps the left stroke inside the bitmap.
        Dim vertices(6) As System.Drawing.Point
        vertices(0).X = 4
        vertices(0).Y = 8
        vertices(1).X = 4
        vertices(1).Y = 80
        vertices(2).X = 20
        vertices(2).Y = 66
        vertices(3).X = 35
        vertices(3).Y = 95
        vertices(4).X = 49
        vertices(4).Y = 88
        vertices(5).X = 34
        vertices(5).Y = 59
        vertices(6).X = 58
        vertices(6).Y = 56

        g.DrawPolygon(p, vertices)
        ' The pen and graphics are released, while the bitmap lives on as the background image.
        g.Dispose()
        p.Dispose()
        Me.BackgroundImage = bmp

    End Sub

End Class
