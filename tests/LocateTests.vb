Imports correlation_d_images

''' <summary>
''' On "Configuration libre": locate the specimen by its colour, drag the limit lines,
''' and find the band's edges.
''' </summary>
Public Module LocateTests
    ''' <summary>
    ''' The image is drawn 40 pixels down the tab.
    ''' </summary>
    Private Const Top As Integer = 40

    Private Function Shows(ByVal picker As SelecPoint, ByVal color As Color, ByVal program As RunningProgram) As Boolean
        Return program.UI(Function() picker.BackColor.ToArgb() = color.ToArgb())
    End Function

    Public Function OpenPicker(ByVal program As RunningProgram) As SelecPoint
        program.Click("Button4")
        Return RunningProgram.WaitFor(Function() program.OpenForms().OfType(Of SelecPoint)().FirstOrDefault(), "the picker")
    End Function

    ''' <summary>
    ''' Takes the colour of the band at (300, 250) of the image with the picker, then clicks there.
    ''' </summary>
    Public Sub PickBand(ByVal program As RunningProgram, ByVal picker As SelecPoint)
        Dim tab = program.Control(Of TabPage)("TabPage2")
        program.PointAt(tab, 300, 250 + Top)
        RunningProgram.WaitFor(Function() Shows(picker, BandColor, program), "the band's colour in the picker")
        program.Mouse(tab, "MouseDown", 300, 250 + Top)
    End Sub

    Public Sub LocateSpecimenAndComputeNodes()
        Using program As New RunningProgram()
            program.Click("Button7")
            program.ChooseFile(Band(100, 540, 200, 290))
            Dim tab = program.Control(Of TabPage)("TabPage2")
            Dim picker = OpenPicker(program)
            program.PointAt(tab, 300, 450 + Top)
            RunningProgram.WaitFor(Function() Shows(picker, GroundColor, program), "the ground's colour in the picker")
            PickBand(program, picker)
            Equal("40 40 60", program.UI(Function() program.Form.R2 & " " & program.Form.G2 & " " & program.Form.B2), "the colour taken")
            Check(program.UI(Function() picker.IsDisposed AndAlso program.Form.FinLocaliser2), "a click closes the picker and marks the band")
            RunningProgram.WaitFor(Function() Marked(program.Screen(tab, New Rectangle(280, 230 + Top, 40, 40))), "green marks on the band")
            Check(Not Marked(program.Screen(tab, New Rectangle(280, 400 + Top, 40, 40))), "no green mark on the ground")

            program.Click("Button3")
            program.WaitForIdle()
            Equal("Calcul terminé", program.UI(Function() program.Control(Of Label)("Label9").Text), "the state of the computation")
            Equal(882, program.Field("nbnoeud"), "two nodes for each of the band's 441 columns")
            Dim nodes As Array = program.Field("noeuds")
            Equal(New Point(100, 200), nodes(0).coord, "first column's top edge")
            Equal(New Point(100, 290), nodes(1).coord, "first column's bottom edge")
            Equal(New Point(540, 290), nodes(881).coord, "last column's bottom edge")
        End Using
    End Sub

    ''' <summary>
    ''' Whether the shot holds a green mark, drawn smoothed over the image.
    ''' </summary>
    Private Function Marked(ByVal shot As Bitmap) As Boolean
        Return Holds(shot, Function(c) c.G > c.R + 40 AndAlso c.G > c.B + 40)
    End Function

    ''' <summary>
    ''' The first limit line starts at (50, 50); a press within 10 pixels of it grabs that end.
    ''' </summary>
    Public Sub DragLimitLine()
        Using program As New RunningProgram()
            Dim tab = program.Control(Of TabPage)("TabPage2")
            program.Mouse(tab, "MouseDown", 55, 45)
            program.Mouse(tab, "MouseMove", 120, 80)
            program.Mouse(tab, "MouseUp", 120, 80)
            program.Mouse(tab, "MouseMove", 200, 300)
            Dim lines As Array = program.Field("LigneLimites")
            Equal(New Point(120, 80), lines(1).debut, "the dragged end")
            Equal(New Point(50, 200), lines(1).fin, "the other end")
            Equal(New Point(300, 50), lines(2).debut, "the other line")
        End Using
    End Sub

    ''' <summary>
    ''' TrackBar1 is the tolerance of the colour match. A band whose right part is paler by 50 in
    ''' each channel is found whole at the default 110, and only as far as its dark part at 30.
    ''' </summary>
    Public Sub ToleranceOfTheColour()
        Using program As New RunningProgram()
            program.Click("Button7")
            program.ChooseFile(Band(100, 540, Function(x) 200, Function(x) 290, Function(x) If(x > 320, Color.FromArgb(90, 90, 110), BandColor)))
            PickBand(program, OpenPicker(program))
            For Each tolerance In {({110, 882}), ({30, 442})}
                program.UI(Sub() program.Control(Of TrackBar)("TrackBar1").Value = tolerance(0))
                program.Click("Button3")
                program.WaitForIdle()
                Equal(tolerance(1), program.Field("nbnoeud"), "nodes at the tolerance " & tolerance(0))
            Next
        End Using
    End Sub
End Module
