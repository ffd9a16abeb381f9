Imports correlation_d_images

''' <summary>
''' The loaded image's nodes, the matching of the columns, the mesh, the stress maps
''' and their update from the camera.
''' </summary>
Public Module MeshTests
    Private ReadOnly Unloaded As String = Band(100, 540, 200, 290)
    Private ReadOnly Stretched As String = Band(80, 560, 205, 285)

    ''' <summary>
    ''' Locates the band of the unloaded image already shown, and computes its nodes.
    ''' </summary>
    Private Sub ComputeUnloadedNodes(ByVal program As RunningProgram)
        LocateTests.PickBand(program, LocateTests.OpenPicker(program))
        program.Click("Button3")
        program.WaitForIdle()
    End Sub

    ''' <summary>
    ''' The program with both images loaded from files, the band located and meshed.
    ''' </summary>
    Private Function Meshed(ByVal unloadedImage As String, ByVal loadedImage As String) As RunningProgram
        Dim program As New RunningProgram()
        program.Click("Button7")
        program.ChooseFile(unloadedImage)
        ComputeUnloadedNodes(program)
        program.Click("Button8")
        program.ChooseFile(loadedImage)
        program.Click("Button6")
        program.WaitForIdle()
        Return program
    End Function

    ''' <summary>
    ''' Every vertex of the loaded mesh, Ef1 to Ef3 of each triangle.
    ''' </summary>
    Private Function LoadedVertices(ByVal program As RunningProgram) As List(Of Point)
        Dim mesh As Array = program.Field("Maillage")
        Dim vertices As New List(Of Point)
        For i = 0 To program.Field("IndexMaillage") - 1
            vertices.AddRange({mesh(i).Ef1, mesh(i).Ef2, mesh(i).Ef3})
        Next
        Return vertices
    End Function

    Public Sub MeshTheStretchedBand()
        Using program = Meshed(Unloaded, Stretched)
            Dim vertices = LoadedVertices(program)
            Check(vertices.Count > 0, "a mesh")
            Check(vertices.All(Function(p) p.X >= 80 AndAlso p.X <= 560 AndAlso p.Y >= 205 AndAlso p.Y <= 285), "vertices on the loaded band")
            Check(vertices.Min(Function(p) p.X) < 120 AndAlso vertices.Max(Function(p) p.X) > 500, "the mesh spread over the loaded band, 80 to 560")
        End Using
    End Sub

    ''' <summary>
    ''' The running weight of Correspondance at each top-edge index from 62: the distance between
    ''' the band's middles two columns before and after, times the band's thickness, summed.
    ''' </summary>
    Private Function RunningWeights(ByVal nodes As Array, ByVal count As Integer) As Dictionary(Of Integer, Double)
        Dim at = Function(i As Integer) New PointF(nodes(i).coord.X, nodes(i).coord.Y)
        Dim middle = Function(i As Integer) New PointF((at(i).X + at(i + 1).X) / 2, (at(i).Y + at(i + 1).Y) / 2)
        Dim distance = Function(a As PointF, b As PointF) Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2)
        Dim weights As New Dictionary(Of Integer, Double)
        Dim sum As Double = 0
        For i = 62 To count - 62 Step 2
            sum += distance(middle(i - 2), middle(i + 2)) * distance(at(i), at(i + 1))
            weights(i) = sum
        Next
        Return weights
    End Function

    ''' <summary>
    ''' A band that narrows in its middle, where the weight per column drops: each pair of matched
    ''' columns lies at the same fraction of the running weight in both images. The necked band is
    ''' once the loaded one, longer, and once the unloaded one, with a shorter loaded band, so that
    ''' Correspondance goes both ways and sums the uneven weights in its inner loop.
    ''' </summary>
    Public Sub MatchNeckedBand()
        Dim neck = Function(x As Integer) CInt(20 * Math.Max(0, 1 - Math.Abs(x - 320) / 60))
        Dim necked = Band(90, 550, Function(x) 205 + neck(x), Function(x) 285 - neck(x))
        For Each images In {({Unloaded, necked}), ({Band(100, 540, Function(x) 200 + neck(x), Function(x) 290 - neck(x)), Band(110, 530, 205, 285)})}
            Using program = Meshed(images(0), images(1))
                Dim unloadedWeights = RunningWeights(program.Field("noeuds"), program.Field("nbnoeud"))
                Dim loadedWeights = RunningWeights(program.Field("noeudsDef"), program.Field("nbnoeudDef"))
                Dim pairs As Array = program.Field("Corres")
                Dim count As Integer = program.Field("NbCorres")
                Check(count > 100, "columns matched")
                Dim worst As Double = 0
                For n = 0 To count - 1
                    worst = Math.Max(worst, Math.Abs(unloadedWeights(pairs(n).init) / unloadedWeights.Values.Last() - loadedWeights(pairs(n).def) / loadedWeights.Values.Last()))
                Next
                Check(worst < 0.02, "matched at equal fractions, apart by " & worst)
            End Using
        Next
    End Sub

    Private Function Text(ByVal program As RunningProgram, ByVal label As String) As String
        Return program.UI(Function() program.Control(Of Label)(label).Text)
    End Function

    ''' <summary>
    ''' Each map paints every node of the mesh, numbered column by column from the top, with a dot
    ''' of that node's colour, read one pixel right of the node, inside every dot drawn there: none
    ''' stays black, the colour of a node that CalculSigma never reached, and none takes its
    ''' neighbour's. Maxi and Mini are taken over the mesh's nodes, and the lowest nodes are the
    ''' legend's green. The loaded band thins to the right, so that no map is flat.
    ''' </summary>
    Public Sub StressMaps()
        Using program = Meshed(Unloaded, Band(80, 560, Function(x) 205, Function(x) 285 - (x - 80) \ 24))
            Dim tab = program.Control(Of TabPage)("TabPage4")
            Dim mesh As Array = program.Field("Maillage")
            Dim vertices = Enumerable.Range(0, program.Field("IndexMaillage")).SelectMany(Function(i) {mesh(i).Ei1, mesh(i).Ei2, mesh(i).Ei3}).Cast(Of Point)().Distinct().ToList()
            Dim columns = vertices.Select(Function(p) p.X).Distinct().OrderBy(Function(x) x).ToList()
            For Each map In {({"Button9", "Contrainte normale selon x en MPa"}), ({"Button10", "Contrainte normale selon y en MPa"}),
                             ({"Button11", "Contrainte de cisaillement en MPa"}), ({"Button12", "Contrainte équivalente de Von-Mises en MPa"})}
                program.Click(map(0))
                program.WaitForIdle()
                Equal(map(1), Text(program, "Label5"), "the map's title")
                Dim stress As String(,) = program.Field("nodalstress")
                Dim values = Enumerable.Range(0, CInt(program.Field("numnode"))).Select(Function(n) CDbl(stress(2, n))).ToList()
                Check(Math.Abs(CDbl(Text(program, "Label6")) - values.Max()) < 0.000001, "Maxi, the largest node value")
                Check(Math.Abs(CDbl(Text(program, "Label7")) - values.Min()) < 0.000001, "Mini, the smallest node value")
                Dim green = Function(shot As Bitmap) Holds(shot, Function(c) c.ToArgb() = Color.Lime.ToArgb())
                Dim painted = RunningProgram.WaitFor(Function() {program.Screen(tab, New Rectangle(0, 40, 640, 480))}.FirstOrDefault(green), map(0) & ": the lowest nodes in the legend's green", 10)
                Dim colours As Color() = program.Field("nodalColor")
                For Each vertex In vertices
                    Dim rows = vertices.Where(Function(p) p.X = vertex.X).Select(Function(p) p.Y).OrderBy(Function(y) y).ToList()
                    Dim node = columns.IndexOf(vertex.X) * rows.Count + rows.IndexOf(vertex.Y)
                    Equal(colours(node).ToArgb(), painted.GetPixel(vertex.X + 1, vertex.Y).ToArgb(), map(0) & ": the dot at " & vertex.ToString())
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A band stretched evenly, its columns 19 pixels apart moved 20 apart and its slices 10 pixels
    ''' high made 8, has the same strain in every triangle, so each map gives every node the value
    ''' of plane-stress Hooke's law (Young 1, Poisson 0,47), and no shear. The displacement u is the
    ''' unloaded position less the loaded one.
    ''' </summary>
    Public Sub StressOfAnEvenStretch()
        Using program = Meshed(Unloaded, Band(90, 550, 209, 281))
            Dim dudx = -1 / 19, dvdy = 0.2, c = 1 / (1 - 0.47 ^ 2)
            Dim sxx = c * (dudx + 0.47 * dvdy), syy = c * (0.47 * dudx + dvdy)
            For Each map In {Tuple.Create("Button9", Math.Abs(sxx)), Tuple.Create("Button10", Math.Abs(syy)), Tuple.Create("Button11", 0.0),
                             Tuple.Create("Button12", Math.Sqrt(((sxx - syy) ^ 2 + sxx ^ 2 + syy ^ 2) / 2))}
                program.Click(map.Item1)
                program.WaitForIdle()
                For Each label In {"Label6", "Label7"}
                    Check(Math.Abs(CDbl(Text(program, label)) - map.Item2) < 0.000001, map.Item1 & ": " & label & " " & Text(program, label) & ", not " & map.Item2)
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' "MàJ" takes a new frame from the camera, whose file has changed, and computes the loaded
    ''' nodes, the mesh and the last chosen map again on that frame, which the camera hands on a
    ''' frame period after the capture.
    ''' </summary>
    Public Sub UpdateFromCamera()
        Dim camera = Band(100, 540, 200, 290)
        Using program As New RunningProgram(camera)
            CaptureTests.OpenCamera(program)
            program.Click("Button2")
            RunningProgram.WaitFor(Function() program.Field("TempBitmap1"), "the unloaded image")
            ComputeUnloadedNodes(program)
            IO.File.Copy(Stretched, camera, True)
            program.Click("Button5")
            RunningProgram.WaitFor(Function() CaptureTests.Pixel(program, "TempBitmap2", 85, 250).ToArgb() = BandColor.ToArgb(), "the loaded image")
            program.Click("Button6")
            program.WaitForIdle()
            program.Click("Button9")
            program.WaitForIdle()
            Dim maxi = Text(program, "Label6")

            IO.File.Copy(Band(60, 580, 208, 282), camera, True)
            program.Click("Button13")
            program.WaitForIdle()
            RunningProgram.WaitFor(Function() CaptureTests.Pixel(program, "TempBitmap2", 65, 250).ToArgb() = BandColor.ToArgb(), "the new loaded image")
            Dim vertices = LoadedVertices(program)
            Check(vertices.Min(Function(p) p.X) < 100 AndAlso vertices.Max(Function(p) p.X) > 520, "the mesh spread over the new band, 60 to 580")
            Check(Text(program, "Label6") <> maxi, "the map computed again")
        End Using
    End Sub
End Module
