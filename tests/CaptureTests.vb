''' <summary>
''' Start, the camera, and the two images from the camera or from files.
''' </summary>
Public Module CaptureTests
    ''' <summary>
    ''' The band spans columns 100 to 540 and rows 200 to 290 of a 640 × 480 image, so (300, 250)
    ''' lies on the band. The file is shared by every test here and must never be overwritten.
    ''' </summary>
    Private ReadOnly Unloaded As String = Band(100, 540, 200, 290)
    ''' <summary>
    ''' This band is wider but thinner. Column 85 is ground in Unloaded and band here, which is how
    ''' later checks tell the two captures apart.
    ''' </summary>
    Private ReadOnly Loaded As String = Band(80, 560, 205, 285)

    ''' <summary>
    ''' Runs on the program's thread through UI. A field still Nothing throws, and WaitFor counts
    ''' that as not there yet.
    ''' </summary>
    Friend Function Pixel(ByVal program As RunningProgram, ByVal image As String, ByVal x As Integer, ByVal y As Integer) As Color
        Return program.UI(Function() CType(program.Field(image), Bitmap).GetPixel(x, y))
    End Function

    Friend Sub OpenCamera(ByVal program As RunningProgram)
        program.Click("Button1")
        RunningProgram.WaitFor(Function() program.Field("TempBitmap"), "the first frame")
    End Sub

    Public Sub Start()
        Using program As New RunningProgram(Unloaded)
            Equal("Choix périphérique", program.UI(Function() program.Control(Of TabControl)("TabControl1").SelectedTab.Text), "the first tab")
            Dim devices = program.Control(Of ComboBox)("ComboBox3")
            ' CAMERA_IMAGE names an existing file, so Filters lists exactly one device.
            Equal(1, program.UI(Function() devices.Items.Count), "devices listed")
            Equal(0, program.UI(Function() devices.SelectedIndex), "device selected")
            Equal("640X480", program.UI(Function() program.Control(Of ComboBox)("ComboBox1").Text), "resolution")
        End Using
    End Sub

    Public Sub OpenTheCamera()
        Using program As New RunningProgram(Unloaded)
            OpenCamera(program)
            Equal(New Size(640, 480), program.UI(Function() CType(program.Field("TempBitmap"), Bitmap).Size), "first frame's size")
            ' FrameSize equals the file's 640 × 480, so scaling moves no pixel and (300, 250)
            ' stays inside the band.
            Equal(BandColor.ToArgb(), Pixel(program, "TempBitmap", 300, 250).ToArgb(), "first frame's band")
            Check(program.UI(Function() program.Control(Of PictureBox)("PictureBox1").BackgroundImage IsNot Nothing), "the preview shows the camera")
        End Using
    End Sub

    Public Sub CaptureUnloadedImage()
        Using program As New RunningProgram(Unloaded)
            OpenCamera(program)
            program.Click("Button2")
            RunningProgram.WaitFor(Function() program.Field("TempBitmap1"), "the unloaded image")
            Equal(BandColor.ToArgb(), Pixel(program, "TempBitmap1", 300, 250).ToArgb(), "unloaded image's band")
        End Using
    End Sub

    ''' <summary>
    ''' The camera's file is replaced between the two captures, as the specimen is loaded.
    ''' </summary>
    Public Sub CaptureLoadedImage()
        ' This test's own copy, because it is replaced below; replacing Unloaded would change the
        ' file that other tests read.
        Dim camera = Band(100, 540, 200, 290)
        Using program As New RunningProgram(camera)
            OpenCamera(program)
            program.Click("Button2")
            RunningProgram.WaitFor(Function() program.Field("TempBitmap1"), "the unloaded image")
            IO.File.Copy(Loaded, camera, True)
            program.Click("Button5")
            ' Polls on the pixel, since the new frame arrives a period late: column 85 turns from
            ' ground to band only once the replaced file is filmed.
            RunningProgram.WaitFor(Function() Pixel(program, "TempBitmap2", 85, 250).ToArgb() = BandColor.ToArgb(), "the loaded image")
            ' Ground at column 85 shows the first capture kept its own frame and was not
            ' overwritten.
            Equal(GroundColor.ToArgb(), Pixel(program, "TempBitmap1", 85, 250).ToArgb(), "unloaded image kept")
        End Using
    End Sub

    Private Sub LoadFromFile(ByVal button As String, ByVal image As String, ByVal file As String, ByVal corner As Point)
        Using program As New RunningProgram()
            program.Click(button)
            program.ChooseFile(file)
            RunningProgram.WaitFor(Function() program.Field(image), "the image " & image)
            Equal(BandColor.ToArgb(), Pixel(program, image, corner.X, corner.Y).ToArgb(), "band's corner")
            ' The pixel just left of the corner checks that the band is not shifted by one column.
            Equal(GroundColor.ToArgb(), Pixel(program, image, corner.X - 1, corner.Y).ToArgb(), "ground beside it")
            ' Timer1 now redraws both image tabs ten times a second, each time on a buffer of a
            ' few megabytes, which the redraw must give back.
            Dim before = Diagnostics.Process.GetCurrentProcess().WorkingSet64
            Threading.Thread.Sleep(4000)
            ' Over 4 seconds there are about 40 redraws of each tab, so keeping a few megabytes
            ' each would pass the 100,000,000-byte limit.
            Check(Diagnostics.Process.GetCurrentProcess().WorkingSet64 - before < 100000000, "the redraws give back their memory")
        End Using
    End Sub

    Public Sub LoadUnloadedImage()
        LoadFromFile("Button7", "TempBitmap1", Unloaded, New Point(100, 200))
    End Sub

    Public Sub LoadLoadedImage()
        LoadFromFile("Button8", "TempBitmap2", Loaded, New Point(80, 205))
    End Sub

    Public Sub CaptureWithoutCamera()
        Using program As New RunningProgram()
            ' With no CAMERA_IMAGE, no device is listed.
            Equal(0, program.UI(Function() program.Control(Of ComboBox)("ComboBox3").Items.Count), "devices listed")
            program.Click("Button2")
            ' Message also closes the box with OK, so the next click reaches the form.
            Equal("Ouvrir d'abord une caméra", program.Message(), "unloaded capture's message")
            program.Click("Button5")
            Equal("Ouvrir d'abord une caméra", program.Message(), "loaded capture's message")
        End Using
    End Sub
End Module
