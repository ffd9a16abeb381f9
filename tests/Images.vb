''' <summary>
''' The test images: a dark band on a light ground, as the camera films the specimen.
''' </summary>
Public Module Images
    Public ReadOnly BandColor As Color = Color.FromArgb(40, 40, 60)
    Public ReadOnly GroundColor As Color = Color.FromArgb(230, 230, 220)

    ''' <summary>
    ''' A 640 × 480 PNG of the light ground with a dark band from column left to right, between the
    ''' rows that top and bottom give for each column, in BandColor or the shade given for the
    ''' column, written to a new folder. Its name ends in .img, so that Mono's file dialog makes no
    ''' thumbnail of it: the dialog's thumbnail thread and its Open button can wait for each other
    ''' forever.
    ''' </summary>
    Public Function Band(ByVal left As Integer, ByVal right As Integer, ByVal top As Func(Of Integer, Integer), ByVal bottom As Func(Of Integer, Integer), Optional ByVal shade As Func(Of Integer, Color) = Nothing) As String
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "bande-" & Guid.NewGuid().ToString("N")))
        Dim path = IO.Path.Combine(folder.FullName, "bande.img")
        Using image As New Bitmap(640, 480)
            Using g = Graphics.FromImage(image)
                g.Clear(GroundColor)
            End Using
            For x = left To right
                For y = top(x) To bottom(x)
                    image.SetPixel(x, y, If(shade Is Nothing, BandColor, shade(x)))
                Next
            Next
            image.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    Public Function Band(ByVal left As Integer, ByVal right As Integer, ByVal top As Integer, ByVal bottom As Integer) As String
        Return Band(left, right, Function(x) top, Function(x) bottom)
    End Function

    ''' <summary>
    ''' Whether any pixel of the shot is of the colour that wanted accepts.
    ''' </summary>
    Public Function Holds(ByVal shot As Bitmap, ByVal wanted As Func(Of Color, Boolean)) As Boolean
        For x = 0 To shot.Width - 1
            For y = 0 To shot.Height - 1
                If wanted(shot.GetPixel(x, y)) Then Return True
            Next
        Next
        Return False
    End Function
End Module
