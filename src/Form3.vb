Public Class Form3
    Dim ccc As Color = Color.Blue
    Private Sub Form3_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        pboxSmallDrawCursor()
    End Sub


    ''' <summary>
    ''' Black pixels match TransparencyKey, so only the blue 8-pixel outline shows. The vertices
    ''' must stay inside the 70x105 client area.
    ''' </summary>
    Private Sub pboxSmallDrawCursor()
        Dim p As New Pen(ccc, 8)

        Dim g As Graphics = Nothing
        Dim bmp As Bitmap = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)

        Dim vertexs(6) As System.Drawing.Point
        vertexs(0).X = 4
        vertexs(0).Y = 8
        vertexs(1).X = 4
        vertexs(1).Y = 80
        vertexs(2).X = 20
        vertexs(2).Y = 66
        vertexs(3).X = 35
        vertexs(3).Y = 95
        vertexs(4).X = 49
        vertexs(4).Y = 88
        vertexs(5).X = 34
        vertexs(5).Y = 59
        vertexs(6).X = 58
        vertexs(6).Y = 56

        g.DrawPolygon(p, vertexs)
        g.Dispose()
        p.Dispose()
        Me.BackgroundImage = bmp

    End Sub

End Class
