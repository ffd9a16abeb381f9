' Measures a strip's deformation and stress from two images of the same band, an initial one and a
' deformed one, taken from files or from a DirectShow camera. In each image, testFronts scans
' columns for pixels near a reference colour (testPixel) and keeps the top and bottom edge of the
' band in each column as nodes. Correspondance pairs columns of the two images by equal shares of
' accumulated area. CalculMaillage then builds matching triangles over both, and CalculSigma turns
' node displacements into strain, plane stress and a colour per node that majGraph3 draws. Button3
' must run before Button6, and Button6 before the stress buttons, because each step reads the
' arrays the step before it filled.
Imports DirectX.Capture
Imports System
Imports System.Drawing
Imports System.Math

''' <summary>
''' All state lives in fields and fixed-size arrays of the form, so each handler reads what earlier
''' handlers left there; an index past an array's bound throws.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Button1 fills Camera and CaptureInfo and sets both counters to 1; every later camera call
    ''' goes through CaptureInfo.
    ''' </summary>
    Structure Active2
        Dim Camera As DirectX.Capture.Filter 'variable para capturar la camara o dispositivo
        Dim CaptureInfo As DirectX.Capture.Capture 'variable que va a servir para capturar la captura
        Dim Counter As Integer 'servira para saber cuantas capturas se han realizado
        Dim CounterFrames As Integer 'cada frame va a ser guardado...
        'en la ruta que se compone de una carpeta(PathVideo) y el numero consecutivo del frame
        Dim PathVideo As String 'aqui se guarda la ruta, es un string y el path es el texto ruta
    End Structure
    ''' <summary>
    ''' One boundary segment. majGraph1 and majGraph2 draw its points without the 40-pixel image
    ''' offset, so they are in the same client coordinates that the TabPage2 mouse handlers write.
    ''' </summary>
    Structure LigneLimite

        Dim debut As Point
        Dim fin As Point
    End Structure

    'structure pour les correspondances entre les deux bandes noires
    Structure corresp
        ''' <summary>
        ''' init indexes noeuds and def indexes noeudsDef; both are even, so each points at the top
        ''' node of a column, with the bottom node at index + 1.
        ''' </summary>
        Dim init As Integer
        Dim def As Integer
    End Structure
    'structure du maillage
    Structure maille
        ''' <summary>
        ''' The Ei points are the triangle's vertices in the initial image and the Ef points are the
        ''' same vertices, in the same order, in the deformed image.
        ''' </summary>
        Dim Ei1 As Point
        Dim Ei2 As Point
        Dim Ei3 As Point
        Dim Ef1 As Point
        Dim Ef2 As Point
        Dim Ef3 As Point
    End Structure


    ''' <summary>
    ''' A node is one edge point found by testFronts, stored in image pixel coordinates.
    ''' </summary>
    Structure noeud
        Dim coord As Point
    End Structure

    ''' <summary>
    ''' Holds the last stress kind chosen, "sxx", "syy", "sxy" or "vm", so that Button13 can
    ''' recompute the same map.
    ''' </summary>
    Dim typeCalcu As String
    'TempBitmap1: l'image libre, TempBitmap2: l'image chargée, TempBitmap: la dernière image de la
    'caméra, puis celle dont testFronts cherche les noeuds
    Dim TempBitmap As System.Drawing.Bitmap
    Dim TempBitmap1 As System.Drawing.Bitmap
    ''' <summary>
    ''' After Button7 or Timer4, TempBitmap1 and TempBitmap2 refer to the same Bitmap object until
    ''' another image is loaded into one of them.
    ''' </summary>
    Dim TempBitmap2 As System.Drawing.Bitmap

    Dim chemin1 As String
    Dim chemin2 As String
    Dim captureOk As Boolean
    ''' <summary>
    ''' Row where the coarse scan of the next column starts in testFronts; each top edge found moves
    ''' it to two rows above that edge.
    ''' </summary>
    Dim debuty As Integer
    Dim finy As Integer
    Dim bouge2 As Integer
    ''' <summary>
    ''' Set by Button4. While it is True, a click on TabPage2 closes SelecPoint and sets
    ''' FinLocaliser2, which makes majGraph1 and majGraph2 mark the matching pixels.
    ''' </summary>
    Public localiser2 As Boolean
    Public FinLocaliser2 As Boolean 'pour valider qu'on a fait la selection

    ''' <summary>
    ''' testPixel compares each channel of a pixel with R2, G2 and B2, within a tolerance of
    ''' TrackBar1.
    ''' </summary>
    Public R2 As Integer
    Public G2 As Integer
    Public B2 As Integer
    ''' <summary>
    ''' testPixel compares the pixel's R/B, G/B and R/G ratios with these three values, within a
    ''' relative tolerance of TrackBar1 / 10.
    ''' </summary>
    Public R2B2 As Single
    Public G2B2 As Single
    Public R2G2 As Single
    Dim pagenecours As Integer
    'on va faire  une horloge pour mettre à jour les images 




    Declare Sub Sleep Lib "Kernel32.dll" (ByVal dwMilliseconds As Long)

    Dim CalculOk As Boolean 'voir si le calcul a fait
    ''' <summary>
    ''' Button13 loops on DoEvents while this is True; Timer5 clears it once it has copied the new
    ''' frame.
    ''' </summary>
    Dim majEnCours As Boolean 'Empecher la mise a jour tant que la capture n'est pas terminee'
    ''' <summary>
    ''' Tick counter shared by Timer4 and Timer5. Both start it at 0 and copy the frame when it
    ''' reads 1, that is on their second tick.
    ''' </summary>
    Dim topD As Integer
    Dim NiveauG(100000000) As String
    ''' <summary>
    ''' Nodes of the initial image, two per column: the top edge at an even index and the bottom
    ''' edge at the next odd index. testFronts may later move entries here, while noeudsA keeps the
    ''' raw detections.
    ''' </summary>
    Dim noeuds(10000) As noeud
    Dim noeudsDef(10000) As noeud
    ''' <summary>
    ''' Raw detections, copied as found. The correction pass in testFronts reads only from these, so
    ''' a node it has already moved never feeds the correction of a later one.
    ''' </summary>
    Dim noeudsA(10000) As noeud
    Dim noeudsDefA(10000) As noeud
    ''' <summary>
    ''' Count of nodes in noeuds. It grows two at a time, so it is always even.
    ''' </summary>
    Dim nbnoeud As Integer
    Dim nbnoeudDef As Integer 'nb noeuds de l'image deformee

    ''' <summary>
    ''' Entries are filled from index 0 upward in the order of the outer loop of Correspondance, so
    ''' the init and def indices both increase along the band.
    ''' </summary>
    Dim Corres(100000) As corresp 'tableau qui gere les correspondances entre les deux images
    Dim NbCorres As Integer 'nombre de correspondances entre les deux images
    ''' <summary>
    ''' Only indices 1 and 2 are used; index 0 stays at (0,0).
    ''' </summary>
    Dim LigneLimites(2) As LigneLimite ' Pour chaque bande de travail 
    Dim Maillage(100000) As maille 'Maillage triangulaire, pour chaque triangle, ses 3 noeuds
    ''' <summary>
    ''' Each mesh strip adds 2 × TextBox2 triangles: an even one and an odd one for each subdivision
    ''' across the band.
    ''' </summary>
    Dim IndexMaillage As Integer ' Index qui indique le nombre de triangles
    Public CaptureInformation2 As Active2
    ''' <summary>
    ''' Supplies the device names listed in ComboBox3 and the compressor list used by Configurer.
    ''' </summary>
    Public Dispositivos As New Filters

    ''' <summary>
    ''' The first index selects x (1) or y (2), and the second is the node number.
    ''' </summary>
    Dim matriceU(2, 2000) As Object
    ''' <summary>
    ''' Number of mesh nodes, TextBox1 columns × (TextBox2 + 1) levels, set by CalculSigma.
    ''' </summary>
    Dim numnode As Single
    Dim nummesh As Single
    Dim nummesh2 As Single
    Dim numstructnode As Single
    Dim numstructmesh As Single
    Dim potnodemesh(5, 1000) As String
    ''' <summary>
    ''' Row 1 counts how many triangles touch each node and row 2 sums their stress, which is then
    ''' replaced by the mean. The cells are Strings, so the arithmetic depends on Visual Basic's
    ''' late conversion to numbers.
    ''' </summary>
    Dim nodalstress(2, 1000) As String
    ''' <summary>
    ''' Colour of each node, from green for the lowest mean stress through blue to red for the
    ''' highest; majGraph3 reads it.
    ''' </summary>
    Dim nodalColor(1000) As Color
    Dim anexnodalstress(3, 4, 4000) As String

    ''' <summary>
    ''' Lists the video inputs, picks the first one and the 640×480 size, and sets the two boundary
    ''' segments as vertical lines at x = 50 and x = 300, from y = 50 to y = 200.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Int16
        Dim DispositivoActivo As Filter

        ComboBox3.Items.Clear() 'efface la combobox 
        For i = 0 To Dispositivos.VideoInputDevices.Count - 1
            DispositivoActivo = Dispositivos.VideoInputDevices.Item(i) 'obtengo uno por uno los valores y doy click aquien se le da la selecion del valor
            ComboBox3.Items.Add(DispositivoActivo.Name)
        Next
        ' After the loop, i equals the device count, so 0 here means no device was found and
        ' nothing is selected.
        If i > 0 Then 'seilla ya tiene un valor seleccionado
            ComboBox3.SelectedIndex = 0
        End If

        ' Index 1 gives 640×480 in Configurer.
        ComboBox1.SelectedIndex = 1
        ' Interface 
        LigneLimites(1).debut.X = 50
        LigneLimites(1).debut.Y = 50
        LigneLimites(2).debut.X = 300
        LigneLimites(2).debut.Y = 50

        LigneLimites(1).fin.X = 50
        LigneLimites(1).fin.Y = 200
        LigneLimites(2).fin.X = 300
        LigneLimites(2).fin.Y = 200

    End Sub
    ''' <summary>
    ''' Needs CaptureInformation2.CaptureInfo to exist, so Button1 calls it only after creating the
    ''' Capture object.
    ''' </summary>
    Private Sub Configurer()

        ' Index 1 is the second entry in the compressor list, so at least two compressors must be
        ' present.
        CaptureInformation2.CaptureInfo.VideoCompressor = Dispositivos.VideoCompressors(1) 'Escogemos la compresion

        ' Indices 0, 1 and 2 give 320×240, 640×480 and 1280×720; any other index leaves the
        ' capture's frame size as it was.
        Select Case ComboBox1.SelectedIndex
            Case 0 : CaptureInformation2.CaptureInfo.FrameSize = New System.Drawing.Size(320, 240)
            Case 1 : CaptureInformation2.CaptureInfo.FrameSize = New System.Drawing.Size(640, 480)
            Case 2 : CaptureInformation2.CaptureInfo.FrameSize = New System.Drawing.Size(1280, 720)
        End Select
        'inicio la captura de la foto
        CaptureInformation2.CaptureInfo.FrameRate = 10
        CaptureInformation2.CaptureInfo.RenderPreview() '' renderPreview muestra que dispositivo estas visualizando
    End Sub

    ''' <summary>
    ''' Runs when a frame capture completes and takes the preview PictureBox's image as the latest
    ''' frame. Any exception is swallowed, so TempBitmap then keeps its previous frame.
    ''' </summary>
    Private Sub NewCaptureReady(ByVal Sender As PictureBox)
        'fija bitmap 
        Try
            With Sender
                TempBitmap = CType(.Image, System.Drawing.Bitmap)
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the initial image on tab page 1 through an off-screen buffer, so each tick shows a
    ''' finished frame. The image goes at (0,40) at its own size; then, once FinLocaliser2 is set, a
    ''' sampled grid of matching pixels and the two boundary lines; then the initial mesh in red.
    ''' TempBitmap1 must not be Nothing, which Timer1 checks before calling.
    ''' </summary>
    Public Sub majGraph1()

        Dim g As Graphics = TabControl1.TabPages(1).CreateGraphics
        Dim offset As New Point(0, 40)
        Dim Size As New Size(TempBitmap1.Width, TempBitmap1.Height)
        Dim ImageRect As New Rectangle(offset, Size)
        ' The buffer covers the page's DisplayRectangle, so anything drawn outside it, such as an
        ' image wider than the page, is clipped.
        Dim curContext As BufferedGraphicsContext = BufferedGraphicsManager.Current

        ' Allocates a graphics buffer the size of this form.
        Dim buffer As BufferedGraphics = curContext.Allocate(g, _
         TabControl1.TabPages(1).DisplayRectangle)
        buffer.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        ' Draw to the back buffer.
        buffer.Graphics.Clear(Color.White)

        Try
            buffer.Graphics.DrawImage(TempBitmap1, ImageRect)
        Catch ex As Exception
        End Try

        'Si Imagen definitiva
        If FinLocaliser2 = True Then
            ' The step is converted to Integer, giving about 100 samples per side. For 640×480 the
            ' steps are 6 and 5 (4.8 rounds to 5), so about 107 × 96 pixels are tested.
            For i As Integer = 1 To ImageRect.Width Step ImageRect.Width / 100
                For j As Integer = 1 To ImageRect.Height Step ImageRect.Height / 100
                    If testPixel(i, j, TempBitmap1) = True Then

                        Dim p1 As New Point(i + offset.X, j + offset.Y)
                        Dim p2 As New Point(i + 1 + offset.X, j + 1 + offset.Y)

                        buffer.Graphics.DrawLine(Pens.Green, p1, p2)
                    End If
                Next
            Next
            ' The lines are drawn without the offset so that they follow the mouse coordinates of
            ' TabPage2 directly.
            Dim p As New Pen(Brushes.Black, 2)
            buffer.Graphics.DrawLine(p, LigneLimites(1).debut, LigneLimites(1).fin)
            buffer.Graphics.DrawLine(p, LigneLimites(2).debut, LigneLimites(2).fin)

        End If


        ' Each triangle is drawn as three edges between its initial vertices, shifted by the
        ' offset so that they sit on the image.
        For i As Integer = 0 To IndexMaillage - 1
            buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ei1 + offset, Maillage(i).Ei2 + offset)
            buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ei2 + offset, Maillage(i).Ei3 + offset)
            buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ei3 + offset, Maillage(i).Ei1 + offset)
        Next

        ' Draw to the screen.
        buffer.Render()
        ' The buffer and Graphics are made and released on every call, because Timer1 calls this
        ' on each tick.
        buffer.Dispose()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the stress map on tab page 3: the initial image, a 256-step colour scale at the right,
    ''' the initial mesh in black, and a 10-pixel coloured stroke at each triangle vertex taken from
    ''' nodalColor. An exception in a Try block only cuts short that block's drawing, and the buffer
    ''' is still rendered.
    ''' </summary>
    Public Sub majGraph3()
        Dim bufferG3 As BufferedGraphics
        Dim curContextG3 As BufferedGraphicsContext
        Dim gG3 As Graphics

        gG3 = Me.TabControl1.TabPages(3).CreateGraphics 'pour Graphics avec buffer

        ' Dessiner

        Dim offset3 As New Point(0, 40)
        Dim Size3 As New Size(TempBitmap1.Width, TempBitmap1.Height)
        Dim ImageRect3 As New Rectangle(offset3, Size3)
        curContextG3 = BufferedGraphicsManager.Current

        ' Allocates a graphics buffer the size of this form
        ' using the display format of the TabPage_3
        bufferG3 = curContextG3.Allocate(gG3, _
           Me.TabControl1.TabPages(3).DisplayRectangle)
        bufferG3.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        ' Draw to the secondary buffer.
        bufferG3.Graphics.Clear(Color.White)
        Try
            bufferG3.Graphics.DrawImage(TempBitmap1, ImageRect3)
        Catch ex As Exception

        End Try

        Dim i As Integer
        Dim rouge As Object
        Dim verte As Object
        Dim bleu As Object

        ' The scale runs from y = 495 up to y = 240. Step 0 is (0,255,0), green; step 128 is
        ' (0,0,255), blue; step 255 is (254,0,1), almost pure red.
        For i = 0 To 255
            If i > 127 Then
                rouge = (i - 128) * 2
                verte = 0
                bleu = 255 - (i - 128) * 2
            Else
                rouge = 0
                bleu = i * 2
                verte = 255 - i * 2
            End If
            Dim p As New Pen(Color.FromArgb(255, rouge, verte, bleu), 1)
            bufferG3.Graphics.DrawLine(p, 740, 495 - i, 770, 495 - i)

        Next i

        ' The black mesh uses Ei vertices, so the map is drawn on the undeformed shape.
        Try
            For i = 0 To IndexMaillage - 1
                bufferG3.Graphics.DrawLine(Pens.Black, Maillage(i).Ei1 + offset3, Maillage(i).Ei2 + offset3)
                bufferG3.Graphics.DrawLine(Pens.Black, Maillage(i).Ei2 + offset3, Maillage(i).Ei3 + offset3)
                bufferG3.Graphics.DrawLine(Pens.Black, Maillage(i).Ei3 + offset3, Maillage(i).Ei1 + offset3)
            Next
        Catch ex As Exception
        End Try

        ' The node numbers are worked out as in CalculSigma, so each stroke gets the colour of the
        ' node it stands on.
        Try
            For i = 0 To IndexMaillage - 1
                If Floor(i / 2) = i / 2 Then
                    ' With TextBox2 = 9, triangle 20 is even, giving N1 = 1 + 10 = 11, N2 = 12 and
                    ' N3 = 21.
                    Dim N1 = Floor(i / (CDbl(TextBox2.Text) * 2)) + i / 2
                    Dim N2 = N1 + 1
                    Dim N3 = N2 + CDbl(TextBox2.Text)


                    Dim p As New Pen(Color.FromArgb(255, nodalColor(N1).R, nodalColor(N1).G, nodalColor(N1).B), 10)
                    Dim x = Maillage(i).Ei1.X + offset3.X
                    Dim y = Maillage(i).Ei1.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y + 2)

                    p = New Pen(Color.FromArgb(255, nodalColor(N2).R, nodalColor(N2).G, nodalColor(N2).B), 10)
                    x = Maillage(i).Ei2.X + offset3.X
                    y = Maillage(i).Ei2.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y - 2)

                    p = New Pen(Color.FromArgb(255, nodalColor(N3).R, nodalColor(N3).G, nodalColor(N3).B), 10)
                    x = Maillage(i).Ei3.X + offset3.X
                    y = Maillage(i).Ei3.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y - 2)

                Else
                    ' With TextBox2 = 9, triangle 21 is odd, giving N1 = 1 + 10 + 1 = 12, N3 = 21
                    ' and N2 = 22, which matches the order of its vertices Ei1, Ei2 and Ei3.
                    Dim N1 = Floor(i / (CDbl(TextBox2.Text) * 2)) + (i - 1) / 2 + 1
                    Dim N3 = N1 + CDbl(TextBox2.Text)
                    Dim N2 = N3 + 1

                    Dim p As New Pen(Color.FromArgb(255, nodalColor(N1).R, nodalColor(N1).G, nodalColor(N1).B), 10)
                    Dim x = Maillage(i).Ei1.X + offset3.X
                    Dim y = Maillage(i).Ei1.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y + 2)

                    p = New Pen(Color.FromArgb(255, nodalColor(N2).R, nodalColor(N2).G, nodalColor(N2).B), 10)
                    x = Maillage(i).Ei2.X + offset3.X
                    y = Maillage(i).Ei2.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y - 2)

                    p = New Pen(Color.FromArgb(255, nodalColor(N3).R, nodalColor(N3).G, nodalColor(N3).B), 10)
                    x = Maillage(i).Ei3.X + offset3.X
                    y = Maillage(i).Ei3.Y + offset3.Y
                    bufferG3.Graphics.DrawLine(p, x, y, x + 2, y - 2)

                End If
            Next
        Catch ex As Exception

        End Try

        ' Draw to the screen.
        bufferG3.Render()
        bufferG3.Dispose()
        gG3.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout and steps as majGraph1, but on tab page 2, with TempBitmap2 and the deformed
    ''' vertices Ef, so the two tabs can be compared point for point.
    ''' </summary>
    Public Sub majGraph2()
        Dim buffer As BufferedGraphics
        Dim curContext As BufferedGraphicsContext
        Dim g As Graphics

        Dim offset As New Point(0, 40)
        Dim Size As New Size(TempBitmap2.Width, TempBitmap2.Height)
        Dim ImageRect As New Rectangle(offset, Size)

        g = Me.TabControl1.TabPages(2).CreateGraphics ' pour Graphics avec buffer

        curContext = BufferedGraphicsManager.Current

        ' Allocates a graphics buffer the size of this form
        ' using the display format of the TabPage_2
        buffer = curContext.Allocate(g, _
           Me.TabControl1.TabPages(2).DisplayRectangle)
        buffer.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        ' Draw to the secondary buffer.
        buffer.Graphics.Clear(Color.White)
        Try
            buffer.Graphics.DrawImage(TempBitmap2, ImageRect)
        Catch ex As Exception
        End Try

        'Si Imagen definitiva
        If FinLocaliser2 = True Then


            For i As Integer = 1 To ImageRect.Width Step ImageRect.Width / 100
                For j As Integer = 1 To ImageRect.Height Step ImageRect.Height / 100
                    If testPixel(i, j, TempBitmap2) = True Then

                        Dim p1 As New Point(i + offset.X, j + offset.Y)
                        Dim p2 As New Point(i + 1 + offset.X, j + 1 + offset.Y)

                        buffer.Graphics.DrawLine(Pens.Green, p1, p2)
                    End If
                Next
            Next
            Dim p As New Pen(Brushes.Black, 2)
            buffer.Graphics.DrawLine(p, LigneLimites(1).debut, LigneLimites(1).fin)
            buffer.Graphics.DrawLine(p, LigneLimites(2).debut, LigneLimites(2).fin)

        End If

        ' Drawing the Ef vertices shows how each triangle moved compared with its Ei copy on tab
        ' page 1.
        Try
            For i As Integer = 0 To IndexMaillage - 1
                buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ef1 + offset, Maillage(i).Ef2 + offset)
                buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ef2 + offset, Maillage(i).Ef3 + offset)
                buffer.Graphics.DrawLine(Pens.Red, Maillage(i).Ef3 + offset, Maillage(i).Ef1 + offset)
            Next
        Catch ex As Exception
        End Try

        ' Draw to the screen.
        buffer.Render()
        buffer.Dispose()
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Opens the camera selected in ComboBox3, configures it, sends the preview to PictureBox1 and
    ''' requests a first frame. A device must be selected, because SelectedIndex is -1 when the list
    ''' is empty.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CaptureInformation2.Camera = Dispositivos.VideoInputDevices.Item(ComboBox3.SelectedIndex) 'Preparamos el dispositivo para capturar imagen
        ' No audio device: the program takes still frames only, and a camera's index says nothing
        ' of the audio devices, which a machine may lack. A capture opened before is ended first.
        If CaptureInformation2.CaptureInfo IsNot Nothing Then CaptureInformation2.CaptureInfo.Dispose()
        CaptureInformation2.CaptureInfo = New Capture(CaptureInformation2.Camera, Nothing) 'Iniciamos la captura
        Configurer() 'Configuramos la captura
        CaptureInformation2.CaptureInfo.PreviewWindow = PictureBox1
        CaptureInformation2.Counter = 1
        CaptureInformation2.CounterFrames = 1
        ' The handler is attached to the new Capture object each time; the previous object has
        ' already been disposed.
        AddHandler CaptureInformation2.CaptureInfo.FrameCaptureComplete, AddressOf NewCaptureReady

        Try
            ' The frame only reaches TempBitmap, through NewCaptureReady. Button2 or Button5 copy
            ' frames into the images that get drawn.
            CaptureInformation2.CaptureInfo.CaptureFrame()
        Catch ex As Exception

        End Try
        'capture une image 
    End Sub

    Private Sub TabPage1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPage1.Paint
        pagenecours = 1
    End Sub

    Private Sub TabControl1_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        Dim chaine As String
        chaine = e.TabPageIndex
        Select Case chaine

            Case "1"

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Requests a frame and starts Timer4, which copies it into both TempBitmap1 and TempBitmap2.
    ''' If no camera is open, the call throws and the message is shown instead.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            CaptureInformation2.CaptureInfo.CaptureFrame()
            topD = 0
            Timer4.Start()

        Catch ex As Exception
            MsgBox("Ouvrir d'abord une caméra", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The stopping and restarting of this timer around testFronts keeps its DoEvents call from
    ''' running a redraw in the middle of a calculation.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The loaded image can come first, from a file or the camera, before any unloaded one.
        If TempBitmap1 IsNot Nothing Then majGraph1()
        majGraph2()
    End Sub

    ''' <summary>
    ''' Grabs a boundary endpoint when the click is strictly within 10 pixels of it on both axes.
    ''' The tests run in order, so when endpoints overlap, the last one that matches wins.
    ''' </summary>
    Private Sub TabPage2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseDown

        Dim index As Object

        index = 1

        If e.X - 10 < LigneLimites(index).debut.X And e.X + 10 > LigneLimites(index).debut.X Then
            If e.Y - 10 < LigneLimites(index).debut.Y And e.Y + 10 > LigneLimites(index).debut.Y Then
                bouge2 = 11
            End If
        End If
        If e.X - 10 < LigneLimites(index).fin.X And e.X + 10 > LigneLimites(index).fin.X Then
            If e.Y - 10 < LigneLimites(index).fin.Y And e.Y + 10 > LigneLimites(index).fin.Y Then
                bouge2 = 12
            End If
        End If

        index = 2
        If e.X - 10 < LigneLimites(index).debut.X And e.X + 10 > LigneLimites(index).debut.X Then
            If e.Y - 10 < LigneLimites(index).debut.Y And e.Y + 10 > LigneLimites(index).debut.Y Then
                bouge2 = 21
            End If
        End If
        If e.X - 10 < LigneLimites(index).fin.X And e.X + 10 > LigneLimites(index).fin.X Then
            If e.Y - 10 < LigneLimites(index).fin.Y And e.Y + 10 > LigneLimites(index).fin.Y Then
                bouge2 = 22
            End If
        End If

        ' This click also ends point picking: FinLocaliser2 turns on the pixel overlay in
        ' majGraph1 and majGraph2.
        If localiser2 = True Then
            SelecPoint.Close()
            FinLocaliser2 = True
        End If


    End Sub

    ''' <summary>
    ''' Moves the grabbed endpoint to the cursor. The new position shows at the next Timer1 redraw.
    ''' </summary>
    Private Sub TabPage2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseMove
        If bouge2 = 11 Then
            LigneLimites(1).debut.X = e.X
            LigneLimites(1).debut.Y = e.Y
        End If
        If bouge2 = 12 Then
            LigneLimites(1).fin.X = e.X
            LigneLimites(1).fin.Y = e.Y
        End If
        If bouge2 = 21 Then
            LigneLimites(2).debut.X = e.X
            LigneLimites(2).debut.Y = e.Y
        End If
        If bouge2 = 22 Then
            LigneLimites(2).fin.X = e.X
            LigneLimites(2).fin.Y = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button ends any drag.
    ''' </summary>
    Private Sub TabPage2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseUp
        bouge2 = 0
    End Sub

    ''' <summary>
    ''' Starts point picking: the next click on TabPage2 closes SelecPoint.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        localiser2 = True
        SelecPoint.Show()
        SelecPoint.Timer1.Start()
    End Sub

    ''' <summary>
    ''' Finds the nodes of the initial image. nbnoeud is reset because testFronts appends from the
    ''' current count.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Timer1.Stop()
        nbnoeud = 0
        TempBitmap = TempBitmap1
        testFronts(True) 'Pour la deuxième image

    End Sub
    ''' <summary>
    ''' Returns True when the pixel is near the reference colour. Each channel must be strictly
    ''' within TrackBar1 of R2, G2 and B2, and each ratio R/B, G/B and R/G must be within a factor
    ''' of 1 ± TrackBar1/10 of its reference. The result type is Object, and callers compare it with
    ''' True.
    ''' </summary>
    Function testPixel(ByVal x As Integer, ByVal y As Integer, ByVal Image As System.Drawing.Bitmap)
        'Pour verifie s'il s'agit du point

        Try
            ' Example: with TrackBar1 = 20 and B2 = 100, blue must lie strictly between 80 and
            ' 120.
            If Image.GetPixel(x, y).B - TrackBar1.Value < B2 And Image.GetPixel(x, y).B + TrackBar1.Value > B2 Then
                If Image.GetPixel(x, y).R - TrackBar1.Value < R2 And Image.GetPixel(x, y).R + TrackBar1.Value > R2 Then
                    If Image.GetPixel(x, y).G - TrackBar1.Value < G2 And Image.GetPixel(x, y).G + TrackBar1.Value > G2 Then

                        ' The channels are divided with /, which gives a Double. A zero divisor
                        ' gives Infinity or NaN, and both fail these comparisons. With TrackBar1 =
                        ' 2 the ratio must lie within ±20% of its reference.
                        If (Image.GetPixel(x, y).R / Image.GetPixel(x, y).B) < R2B2 * (1 + TrackBar1.Value / 10) And (Image.GetPixel(x, y).R / Image.GetPixel(x, y).B) > R2B2 * (1 - TrackBar1.Value / 10) Then
                            If (Image.GetPixel(x, y).G / Image.GetPixel(x, y).B) < G2B2 * (1 + TrackBar1.Value / 10) And (Image.GetPixel(x, y).G / Image.GetPixel(x, y).B) > G2B2 * (1 - TrackBar1.Value / 10) Then
                                If (Image.GetPixel(x, y).R / Image.GetPixel(x, y).G) < R2G2 * (1 + TrackBar1.Value / 10) And (Image.GetPixel(x, y).R / Image.GetPixel(x, y).G) > R2G2 * (1 - TrackBar1.Value / 10) Then
                                    Return True
                                Else
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False

                    End If

                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Coordinates outside the image make GetPixel throw, so they count as non-matching;
            ' testFronts relies on this at the edges.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Requests a frame and starts Timer5, which copies it into TempBitmap2 only, so it replaces
    ''' the deformed image and leaves the initial one as it is.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try

            CaptureInformation2.CaptureInfo.CaptureFrame()
            topD = 0
            Timer5.Start()

            captureOk = True

        Catch ex As Exception
            MsgBox("Ouvrir d'abord une caméra", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

    End Sub
    ''' <summary>
    ''' Finds, in TempBitmap, the top and bottom edge of the coloured band in each column, from left
    ''' to right, and appends them to noeuds (init True) or noeudsDef (init False). A column counts
    ''' only if both edges are found more than 5 rows apart. After the first stored column, the
    ''' first column that fails ends the scan, so the nodes cover a single run of columns. A second
    ''' pass then moves nodes from 60 to count − 62 onto the line through the band's midpoint that
    ''' is perpendicular to the band.
    ''' </summary>
    Sub testFronts(ByVal init As Boolean)

        Label9.Text = "Calcul en cours..."
        Application.DoEvents()

        'DEBUT CREER LES NOEUDS
        debuty = 0
        ' -1000 means no bottom edge has been found yet in this call.
        finy = -1000

        Dim pas As Object
        If init = True Then
            pas = 1
        Else
            pas = 1
        End If

        Dim colo As Integer
        ' Both branches set pas to 1, so every column is scanned.
        For colo = 0 To TempBitmap.Width - 1 Step pas
            Dim rec As Int32 = 0
            Dim rec3 As Int32 = 0
            ' Coarse step: for a height of 480, rows are tested every 24 until the first matching
            ' pixel.
            Dim step1 As Integer = TempBitmap.Height / 20
            For row = debuty To TempBitmap.Height - 1 Step step1
                If testPixel(colo, row, TempBitmap) = True Then
                    Dim row2
                    ' The fine scan restarts one coarse step above the hit, so that the edge
                    ' between the two coarse rows is not missed.
                    For row2 = row - step1 To TempBitmap.Height - 1
                        ' A top edge has two non-matching pixels above it and two matching below;
                        ' a bottom edge is the reverse. Reads at row2 - 2 or past the last row
                        ' rely on testPixel returning False when GetPixel throws.
                        If testPixel(colo, row2, TempBitmap) = True Then
                            'Esta parte nos indica que el pixel 2 filas arriba y abajo no son del color que buscamos
                            If testPixel(colo, row2 - 1, TempBitmap) = False And testPixel(colo, row2 - 2, TempBitmap) = False And testPixel(colo, row2 + 1, TempBitmap) = True And testPixel(colo, row2 + 2, TempBitmap) = True Then
                                ' Top edge found. The scan then skips ahead into the band instead
                                ' of testing every row inside it.
                                rec = row2
                                ' For a height of 480 the jump is 20 rows. If the previous column
                                ' had a bottom edge, the scan resumes just above it instead (finy
                                ' + 1, two rows before that edge).
                                row2 = row2 + CInt(TempBitmap.Height / 24)
                                If finy <> -1000 Then
                                    row2 = finy
                                End If
                                ' The next column's coarse scan starts two rows above this edge,
                                ' since neighbouring columns have nearly the same edge.
                                debuty = rec - 2 * pas

                            ElseIf testPixel(colo, row2 + 1, TempBitmap) = False And testPixel(colo, row2 + 2, TempBitmap) = False And testPixel(colo, row2 - 1, TempBitmap) = True And testPixel(colo, row2 - 2, TempBitmap) = True Then
                                rec3 = row2
                                finy = rec3 - 2 * pas
                                ' Moving the loop variable to 3000 ends the fine scan after the
                                ' first bottom edge, for images up to 3000 rows high.
                                row2 = 3000
                            Else
                            End If
                        End If

                    Next row2

                    ' Ends the coarse loop, so each column is handled once, from its first match.
                    row = 10000

                    ' The top edge goes at the even index and the bottom edge at the following odd
                    ' index, in both the working array and its raw copy.
                    If rec <> 0 And rec3 <> 0 And rec3 - rec > 5 Then
                        If init = True Then
                            noeuds(nbnoeud).coord.X = colo
                            noeuds(nbnoeud).coord.Y = rec
                            noeudsA(nbnoeud).coord.X = colo
                            noeudsA(nbnoeud).coord.Y = rec
                            nbnoeud = nbnoeud + 1
                            noeuds(nbnoeud).coord.X = colo
                            noeuds(nbnoeud).coord.Y = rec3
                            noeudsA(nbnoeud).coord.X = colo
                            noeudsA(nbnoeud).coord.Y = rec3
                            nbnoeud = nbnoeud + 1
                        Else
                            noeudsDef(nbnoeudDef).coord.X = colo
                            noeudsDef(nbnoeudDef).coord.Y = rec
                            noeudsDefA(nbnoeudDef).coord.X = colo
                            noeudsDefA(nbnoeudDef).coord.Y = rec

                            nbnoeudDef = nbnoeudDef + 1
                            noeudsDef(nbnoeudDef).coord.X = colo
                            noeudsDef(nbnoeudDef).coord.Y = rec3
                            noeudsDefA(nbnoeudDef).coord.X = colo
                            noeudsDefA(nbnoeudDef).coord.Y = rec3
                            nbnoeudDef = nbnoeudDef + 1
                        End If

                    Else
                        ' A column that fails after nodes exist sets colo past the last column,
                        ' which ends the outer loop; columns that fail before the first success
                        ' are skipped.
                        If init = True And nbnoeud <> 0 Then

                            colo = TempBitmap.Width
                        End If
                        If init = False And nbnoeudDef <> 0 Then

                            colo = TempBitmap.Width
                        End If
                    End If
                End If

            Next row
        Next colo

        ' Correction pass. It needs at least 122 nodes (61 columns); with fewer, the loops below
        ' do not run and every node keeps its raw position.
        Dim angle As Double
        Dim angleA As Double
        If init = True Then
            ' PosiY holds, at each even index, the column's x and the midpoint between its top and
            ' bottom edges.
            Dim PosiY(10000) As Point
            For i = 0 To nbnoeud - 1 Step 2
                PosiY(i).X = noeuds(i).coord.X
                PosiY(i).Y = (noeuds(i).coord.Y + noeuds(i + 1).coord.Y) / 2
            Next
            For q = 60 To nbnoeud - 62 Step 2
                If q > 17 And q < nbnoeud - 18 Then
                    ' The chord from the midpoint 30 columns to the left to the one 30 columns to
                    ' the right gives the local direction of the band.
                    Dim dxA As Double = PosiY(q + 60).X - PosiY(q - 60).X
                    Dim dyA As Double = PosiY(q + 60).Y - PosiY(q - 60).Y

                    'The broken vertical line 
                    For r = -60 To 60 Step 2
                        ' dx / (−dy) equals dyA / dxA exactly when the top node lies on the line
                        ' through PosiY(q) perpendicular to the chord, and it grows as the node
                        ' moves right while staying above the midpoint.
                        Dim dx As Integer = PosiY(q).X - noeudsA(q + r).coord.X
                        Dim dy As Integer = PosiY(q).Y - noeudsA(q + r).coord.Y
                        angle = Atan(dyA / dxA)
                        angleA = Atan(dx / -dy)
                        ' The first r from the left with angleA ≥ angle therefore picks the first
                        ' raw top node at or beyond that perpendicular.
                        If angleA >= angle Then
                            noeuds(q).coord.X = noeudsA(q + r).coord.X
                            noeuds(q).coord.Y = noeudsA(q + r).coord.Y
                            ' Setting r past 60 ends the search after the first hit.
                            r = 400
                        End If
                    Next

                    'The broken horizontal line 
                    For r = -60 To 60 Step 2
                        ' Same search for the bottom node. For a node below the midpoint the
                        ' perpendicular condition is dx / dy = −dyA / dxA.
                        Dim dx As Integer = PosiY(q).X - noeudsA(q + r + 1).coord.X
                        Dim dy As Integer = PosiY(q).Y - noeudsA(q + r + 1).coord.Y
                        angle = Atan(-dyA / dxA)
                        angleA = Atan(dx / dy)
                        If angleA >= angle Then
                            noeuds(q + 1).coord.X = noeudsA(q + r + 1).coord.X
                            noeuds(q + 1).coord.Y = noeudsA(q + r + 1).coord.Y
                            r = 400
                        End If
                    Next

                End If
            Next


        Else

            ' Same correction for the deformed nodes, working from noeudsDefA.
            Dim PosiY(10000) As Point
            For i = 0 To nbnoeudDef - 1 Step 2
                PosiY(i).X = noeudsDef(i).coord.X
                PosiY(i).Y = (noeudsDef(i).coord.Y + noeudsDef(i + 1).coord.Y) / 2
            Next
            For q = 60 To nbnoeudDef - 62 Step 2
                If q > 17 And q < nbnoeudDef - 18 Then

                    Dim dxA As Double = PosiY(q + 60).X - PosiY(q - 60).X
                    Dim dyA As Double = PosiY(q + 60).Y - PosiY(q - 60).Y


                    'Lignes cassees verticales 
                    For r = -60 To 60 Step 2
                        Dim dx As Integer = PosiY(q).X - noeudsDefA(q + r).coord.X
                        Dim dy As Integer = PosiY(q).Y - noeudsDefA(q + r).coord.Y
                        ' Atan is increasing, so comparing the plain ratios here picks the same
                        ' node as comparing their Atan values in the branch above.
                        angle = dyA / dxA
                        angleA = (dx / -dy)
                        If angleA >= angle Then
                            noeudsDef(q).coord.X = noeudsDefA(q + r).coord.X
                            noeudsDef(q).coord.Y = noeudsDefA(q + r).coord.Y
                            r = 400
                        End If
                    Next

                    'lignes cassees horizontales
                    For r = -60 To 60 Step 2
                        Dim dx As Integer = PosiY(q).X - noeudsDefA(q + r + 1).coord.X
                        Dim dy As Integer = PosiY(q).Y - noeudsDefA(q + r + 1).coord.Y
                        angle = -dyA / dxA
                        angleA = dx / dy
                        If angleA >= angle Then
                            noeudsDef(q + 1).coord.X = noeudsDefA(q + r + 1).coord.X
                            noeudsDef(q + 1).coord.Y = noeudsDefA(q + r + 1).coord.Y
                            r = 400
                        End If

                    Next

                End If

            Next

        End If
        ' DoEvents at the start let the "in progress" label paint before the long scan; this final
        ' text appears once the handler returns.
        Label9.Text = "Calcul terminé"
    End Sub

    ''' <summary>
    ''' Finds the deformed nodes, pairs their columns with the initial ones, builds both meshes and
    ''' restarts the redraw. Button3 must have filled noeuds first.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Timer1.Stop()
        nbnoeudDef = 0

        TempBitmap = TempBitmap2
        testFronts(False)
        Correspondance() 'Nous cherchons les correspondances entre les noeuds initiaux et definitifs
        CalculMaillage()
        Timer1.Start()
        CalculOk = True

    End Sub
    ''' <summary>
    ''' Pairs initial and deformed columns that sit at the same share of the band's accumulated
    ''' area. Each column gets the weight Dhd × Dgd: the distance between its neighbours' midpoints
    ''' times its own thickness. The image with fewer nodes drives the outer loop, and for each of
    ''' its columns the first column of the other image whose running sum, scaled to the first
    ''' image's total, reaches the outer running sum is recorded. The scaled sum ends at the full
    ''' total, so each outer column normally gets exactly one pair.
    ''' </summary>
    Sub Correspondance()

        NbCorres = 0
        Dim centreAvantX
        Dim centreApresX
        Dim centreAvantY
        Dim centreApresY

        Dim Dgd
        Dim Dhd
        Dim Dgdinit As Double
        Dim Dgddef As Double
        Dim Dgdinitc As Double
        Dim Dgddefc As Double
        ' The range starts at 62 and stops at count − 62, so i − 2 and i + 3 stay inside the
        ' nodes, using the same margin as the correction in testFronts.
        For i = 62 To nbnoeud - 62 Step 2
            centreAvantX = (noeuds(i - 2).coord.X + noeuds(i - 1).coord.X) / 2
            centreApresX = (noeuds(i + 2).coord.X + noeuds(i + 3).coord.X) / 2
            centreAvantY = (noeuds(i - 2).coord.Y + noeuds(i - 1).coord.Y) / 2
            centreApresY = (noeuds(i + 2).coord.Y + noeuds(i + 3).coord.Y) / 2

            Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
            Dgd = Sqrt((noeuds(i).coord.X - noeuds(i + 1).coord.X) ^ 2 + (noeuds(i).coord.Y - noeuds(i + 1).coord.Y) ^ 2)
            ' Dgdinit and Dgddef are the totals used to scale one image's running sum to the
            ' other's.
            Dgdinit = Dgdinit + Dhd * Dgd
        Next
        For i = 62 To nbnoeudDef - 62 Step 2
            centreAvantX = (noeudsDef(i - 2).coord.X + noeudsDef(i - 1).coord.X) / 2
            centreApresX = (noeudsDef(i + 2).coord.X + noeudsDef(i + 3).coord.X) / 2
            centreAvantY = (noeudsDef(i - 2).coord.Y + noeudsDef(i - 1).coord.Y) / 2
            centreApresY = (noeudsDef(i + 2).coord.Y + noeudsDef(i + 3).coord.Y) / 2

            Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
            Dgd = Sqrt((noeudsDef(i).coord.X - noeudsDef(i + 1).coord.X) ^ 2 + (noeudsDef(i).coord.Y - noeudsDef(i + 1).coord.Y) ^ 2)

            Dgddef = Dgddef + Dhd * Dgd
        Next

        ' Example: with Dgdinit = 1000 and Dgddef = 1200, an initial column whose running sum is
        ' 250 is paired with the first deformed column whose running sum reaches 300.
        If nbnoeud < nbnoeudDef Then
            Dim DgdT As Object
            For j = 62 To nbnoeud - 62 Step 2
                centreAvantX = (noeuds(j - 2).coord.X + noeuds(j - 1).coord.X) / 2
                centreApresX = (noeuds(j + 2).coord.X + noeuds(j + 3).coord.X) / 2
                centreAvantY = (noeuds(j - 2).coord.Y + noeuds(j - 1).coord.Y) / 2
                centreApresY = (noeuds(j + 2).coord.Y + noeuds(j + 3).coord.Y) / 2

                Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
                Dgd = Sqrt((noeuds(j).coord.X - noeuds(j + 1).coord.X) ^ 2 + (noeuds(j).coord.Y - noeuds(j + 1).coord.Y) ^ 2)
                Dgdinitc = Dgdinitc + Dhd * Dgd

                Dim corre As Boolean = False 'calcula la primera correspondencia

                Dgddefc = 0
                For k = 62 To nbnoeudDef - 62 Step 2
                    centreAvantX = (noeudsDef(k - 2).coord.X + noeudsDef(k - 1).coord.X) / 2
                    centreApresX = (noeudsDef(k + 2).coord.X + noeudsDef(k + 3).coord.X) / 2
                    centreAvantY = (noeudsDef(k - 2).coord.Y + noeudsDef(k - 1).coord.Y) / 2
                    centreApresY = (noeudsDef(k + 2).coord.Y + noeudsDef(k + 3).coord.Y) / 2

                    Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
                    Dgd = Sqrt((noeudsDef(k).coord.X - noeudsDef(k + 1).coord.X) ^ 2 + (noeudsDef(k).coord.Y - noeudsDef(k + 1).coord.Y) ^ 2)
                    Dgddefc = Dgddefc + Dhd * Dgd
                    ' DgdT is the deformed running sum expressed on the initial image's scale.
                    DgdT = (Dgddefc * Dgdinit) / Dgddef

                    ' corre keeps only the first inner column that reaches the sum for this outer
                    ' column.
                    If DgdT >= Dgdinitc And corre = False Then
                        corre = True
                        Corres(NbCorres).def = k
                        Corres(NbCorres).init = j

                        NbCorres = NbCorres + 1
                    End If

                Next k

            Next j

        Else
            ' Here the deformed image drives the outer loop; the sums swap roles, and the pairs
            ' are still written with init and def in place.
            Dgddefc = 0
            Dim DgdT As Object
            For k = 62 To nbnoeudDef - 62 Step 2

                centreAvantX = (noeudsDef(k - 2).coord.X + noeudsDef(k - 1).coord.X) / 2
                centreApresX = (noeudsDef(k + 2).coord.X + noeudsDef(k + 3).coord.X) / 2
                centreAvantY = (noeudsDef(k - 2).coord.Y + noeudsDef(k - 1).coord.Y) / 2
                centreApresY = (noeudsDef(k + 2).coord.Y + noeudsDef(k + 3).coord.Y) / 2

                Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
                Dgd = Sqrt((noeudsDef(k).coord.X - noeudsDef(k + 1).coord.X) ^ 2 + (noeudsDef(k).coord.Y - noeudsDef(k + 1).coord.Y) ^ 2)
                Dgddefc = Dgddefc + Dhd * Dgd

                Dim corre As Boolean = False 'calcula la primera correspondencia

                Dgdinitc = 0
                For j = 62 To nbnoeud - 62 Step 2

                    centreAvantX = (noeuds(j - 2).coord.X + noeuds(j - 1).coord.X) / 2
                    centreApresX = (noeuds(j + 2).coord.X + noeuds(j + 3).coord.X) / 2
                    centreAvantY = (noeuds(j - 2).coord.Y + noeuds(j - 1).coord.Y) / 2
                    centreApresY = (noeuds(j + 2).coord.Y + noeuds(j + 3).coord.Y) / 2

                    Dhd = Sqrt((centreAvantX - centreApresX) ^ 2 + (centreAvantY - centreApresY) ^ 2)
                    Dgd = Sqrt((noeuds(j).coord.X - noeuds(j + 1).coord.X) ^ 2 + (noeuds(j).coord.Y - noeuds(j + 1).coord.Y) ^ 2)
                    Dgdinitc = Dgdinitc + Dhd * Dgd
                    ' DgdT is the initial running sum expressed on the deformed image's scale.
                    DgdT = (Dgdinitc * Dgddef) / Dgdinit

                    If DgdT >= Dgddefc And corre = False Then
                        corre = True
                        Corres(NbCorres).def = k
                        Corres(NbCorres).init = j
                        NbCorres = NbCorres + 1
                    End If

                Next j

            Next k

        End If
    End Sub


    ''' <summary>
    ''' Builds a triangle mesh over the paired columns. TextBox1 sets roughly how many mesh columns
    ''' there are and TextBox2 how many divisions there are across the band. Each strip between pair
    ''' e and pair e + pas is cut into TextBox2 cells of two triangles each, with the same fractions
    ''' applied on the initial and the deformed columns. Any exception, such as a non-numeric text
    ''' box, ends the build silently, and IndexMaillage keeps the triangles made so far.
    ''' </summary>
    Sub CalculMaillage()
        'Nous demarons par la creation du maillage definitif

        Try
            IndexMaillage = 0

            Dim pas As Object
            ' Example: with NbCorres = 101 and TextBox1 = 10, pas = 10, so e takes the values 2,
            ' 12, … 82 and the mesh has 9 strips.
            pas = CInt((NbCorres - 1) / CDbl(TextBox1.Text))
            ' Stopping at NbCorres − pas − 2 keeps Corres(e + pas) among the filled pairs.
            For e As Object = 2 To NbCorres - pas - 2 Step pas

                For f As Double = 0 To CDbl(TextBox2.Text) - 1


                    Dim x1 As Object
                    Dim y1 As Object

                    Dim x2 As Object
                    Dim y2 As Object
                    ' x1 and y1 run from a column's top node to its bottom node. Abs makes the y
                    ' step point downward whichever node is higher.
                    x1 = noeuds(Corres(e).init + 1).coord.X - noeuds(Corres(e).init).coord.X
                    y1 = Abs(noeuds(Corres(e).init).coord.Y - noeuds(Corres(e).init + 1).coord.Y)
                    x2 = noeuds(Corres(e + pas).init + 1).coord.X - noeuds(Corres(e + pas).init).coord.X
                    y2 = Abs(noeuds(Corres(e + pas).init).coord.Y - noeuds(Corres(e + pas).init + 1).coord.Y)

                    ' Example: with top node (100,50), bottom node (102,90) and TextBox2 = 4, f =
                    ' 1 gives y = 60 and x = 100.5, which is rounded when stored in the Integer
                    ' field of Point.
                    Maillage(IndexMaillage).Ei1.X = noeuds(Corres(e).init).coord.X + x1 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei2.X = noeuds(Corres(e).init).coord.X + x1 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei3.X = noeuds(Corres(e + pas).init).coord.X + x2 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei1.Y = noeuds(Corres(e).init).coord.Y + y1 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei2.Y = noeuds(Corres(e).init).coord.Y + y1 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei3.Y = noeuds(Corres(e + pas).init).coord.Y + y2 * f / CDbl(TextBox2.Text)

                    Dim x3 As Object
                    Dim y3 As Object

                    Dim x4 As Object
                    Dim y4 As Object

                    ' The deformed vertices use the same fractions on the matched columns of
                    ' noeudsDef (Corres().def), so the Ei and Ef of a triangle stay in step.
                    x3 = noeudsDef(Corres(e).def + 1).coord.X - noeudsDef(Corres(e).def).coord.X
                    y3 = Abs(noeudsDef(Corres(e).def).coord.Y - noeudsDef(Corres(e).def + 1).coord.Y)
                    x4 = noeudsDef(Corres(e + pas).def + 1).coord.X - noeudsDef(Corres(e + pas).def).coord.X
                    y4 = Abs(noeudsDef(Corres(e + pas).def).coord.Y - noeudsDef(Corres(e + pas).def + 1).coord.Y)

                    Maillage(IndexMaillage).Ef1.X = noeudsDef(Corres(e).def).coord.X + x3 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef2.X = noeudsDef(Corres(e).def).coord.X + x3 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef3.X = noeudsDef(Corres(e + pas).def).coord.X + x4 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef1.Y = noeudsDef(Corres(e).def).coord.Y + y3 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef2.Y = noeudsDef(Corres(e).def).coord.Y + y3 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef3.Y = noeudsDef(Corres(e + pas).def).coord.Y + y4 * f / CDbl(TextBox2.Text)

                    'Sens horaire
                    IndexMaillage = IndexMaillage + 1

                    ' The second triangle of the cell uses the left point at f + 1 and the right
                    ' points at f + 1 and f, so together the two triangles fill the quadrilateral.
                    Maillage(IndexMaillage).Ei1.X = noeuds(Corres(e).init).coord.X + x1 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei2.X = noeuds(Corres(e + pas).init).coord.X + x2 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei3.X = noeuds(Corres(e + pas).init).coord.X + x2 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei1.Y = noeuds(Corres(e).init).coord.Y + y1 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei2.Y = noeuds(Corres(e + pas).init).coord.Y + y2 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ei3.Y = noeuds(Corres(e + pas).init).coord.Y + y2 * f / CDbl(TextBox2.Text)

                    Maillage(IndexMaillage).Ef1.X = noeudsDef(Corres(e).def).coord.X + x3 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef2.X = noeudsDef(Corres(e + pas).def).coord.X + x4 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef3.X = noeudsDef(Corres(e + pas).def).coord.X + x4 * f / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef1.Y = noeudsDef(Corres(e).def).coord.Y + y3 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef2.Y = noeudsDef(Corres(e + pas).def).coord.Y + y4 * (f + 1) / CDbl(TextBox2.Text)
                    Maillage(IndexMaillage).Ef3.Y = noeudsDef(Corres(e + pas).def).coord.Y + y4 * f / CDbl(TextBox2.Text)

                    IndexMaillage = IndexMaillage + 1

                Next

            Next
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Loads the initial image from a file and starts the redraw.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' The first image is also put in TempBitmap2 so both tabs show a picture before the
        ' second is loaded. The file is copied and let go, as in Button8, so that it is not kept
        ' locked.
        Dim Opfichier1 = OpenFileDialog1.ShowDialog()
        If Opfichier1 = DialogResult.OK Then

            chemin1 = OpenFileDialog1.FileName
            Using image = System.Drawing.Image.FromFile(chemin1)
                TempBitmap1 = New Bitmap(image)
            End Using
            TempBitmap2 = TempBitmap1
            TempBitmap = TempBitmap1
            Timer1.Start()

        Else
        End If
    End Sub

    ''' <summary>
    ''' Loads the deformed image from a file, copying it to a new Bitmap so that the file is
    ''' released when the Using block ends.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Opfichier2 = OpenFileDialog1.ShowDialog()
        If Opfichier2 = DialogResult.OK Then

            chemin2 = OpenFileDialog1.FileName
            Using image = System.Drawing.Image.FromFile(chemin2)
                TempBitmap2 = New Bitmap(image)
            End Using
            TempBitmap = TempBitmap2
            Timer1.Start()
        Else
        End If
    End Sub
    ''' <summary>
    ''' Draws the map of the absolute normal stress along x.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        typeCalcu = "sxx"
        CalculSigma(typeCalcu)
        Label5.Text = "Contrainte normale selon x en MPa"

    End Sub
    ''' <summary>
    ''' Computes a stress value for each triangle of the initial mesh, from the displacement of its
    ''' vertices (linear triangle), averages it at the nodes and turns the node averages into
    ''' colours for majGraph3. It needs CalculMaillage to have run with the same TextBox1 and
    ''' TextBox2 values, because the node numbers come from the triangle index. Any exception stops
    ''' the work silently, and the previous map stays on screen.
    ''' </summary>
    Public Sub CalculSigma(ByVal typectrte As String)

        Try

            ' Example: with TextBox1 = 10 and TextBox2 = 9 there are 100 nodes.
            numnode = CDbl(TextBox1.Text) * (CDbl(TextBox2.Text) + 1)
            For i = 0 To numnode
                nodalstress(1, i) = 0
                nodalstress(2, i) = 0
                nodalColor(i) = Color.Black
            Next

            'initialisation
            For nummesh As Integer = 0 To IndexMaillage - 1 Step 2
                ' Stores the initial minus the deformed position of each vertex of every even
                ' triangle under its node number, N1, N1 + 1 and N1 + 1 + TextBox2 as below.
                Dim N1 = Floor(nummesh / (CDbl(TextBox2.Text) * 2)) + nummesh / 2
                matriceU(1, N1) = Maillage(nummesh).Ei1.X - Maillage(nummesh).Ef1.X
                matriceU(2, N1) = Maillage(nummesh).Ei1.Y - Maillage(nummesh).Ef1.Y
                matriceU(1, N1 + 1) = Maillage(nummesh).Ei2.X - Maillage(nummesh).Ef2.X
                matriceU(2, N1 + 1) = Maillage(nummesh).Ei2.Y - Maillage(nummesh).Ef2.Y
                matriceU(1, N1 + 1 + CDbl(TextBox2.Text)) = Maillage(nummesh).Ei3.X - Maillage(nummesh).Ef3.X
                matriceU(2, N1 + 1 + CDbl(TextBox2.Text)) = Maillage(nummesh).Ei3.Y - Maillage(nummesh).Ef3.Y
            Next

            ' The even triangles reach every node but the bottom one of the last column. It is the
            ' lower right vertex Ei2 of the last odd triangle, so the odd triangles of the last
            ' strip, among the last 2 × TextBox2 triangles, also store their Ei2.
            For nummesh As Double = IndexMaillage - CDbl(TextBox2.Text) * 2 + 1 To IndexMaillage - 1 Step 2
                ' Example: with TextBox2 = 9 and a last strip made of triangles 144 to 161,
                ' triangle 161 gives Floor(161/18) + 80 + 1 + 9 + 1 = 99, the last node.
                Dim N2 = Floor(nummesh / (CDbl(TextBox2.Text) * 2)) + (nummesh - 1) / 2 + 1 + CDbl(TextBox2.Text) + 1
                matriceU(1, N2) = Maillage(nummesh).Ei2.X - Maillage(nummesh).Ef2.X
                matriceU(2, N2) = Maillage(nummesh).Ei2.Y - Maillage(nummesh).Ef2.Y

            Next

            Dim A
            Dim dudx
            Dim gamma
            Dim dvdy
            ' A is twice the triangle's signed area. With Ei1 = (0,0), Ei2 = (0,10) and Ei3 =
            ' (10,0), A = −100. b, c and d are the y differences and e, f and g the x differences
            ' of the linear shape functions.
            For numstructmesh As Integer = 0 To IndexMaillage - 1
                A = Maillage(numstructmesh).Ei1.X * Maillage(numstructmesh).Ei2.Y + Maillage(numstructmesh).Ei1.Y * Maillage(numstructmesh).Ei3.X + Maillage(numstructmesh).Ei2.X * Maillage(numstructmesh).Ei3.Y - Maillage(numstructmesh).Ei3.X * Maillage(numstructmesh).Ei2.Y - Maillage(numstructmesh).Ei3.Y * Maillage(numstructmesh).Ei1.X - Maillage(numstructmesh).Ei2.X * Maillage(numstructmesh).Ei1.Y

                'calcul des dérivées en fonction de x et de y
                Dim b = Maillage(numstructmesh).Ei2.Y - Maillage(numstructmesh).Ei3.Y
                Dim c = Maillage(numstructmesh).Ei3.Y - Maillage(numstructmesh).Ei1.Y
                Dim d = Maillage(numstructmesh).Ei1.Y - Maillage(numstructmesh).Ei2.Y
                Dim e = Maillage(numstructmesh).Ei3.X - Maillage(numstructmesh).Ei2.X
                Dim f = Maillage(numstructmesh).Ei1.X - Maillage(numstructmesh).Ei3.X
                Dim g = Maillage(numstructmesh).Ei2.X - Maillage(numstructmesh).Ei1.X

                'On trouve le numéro du noeud parmi les 3  dans la "structure triangulaire"
                Dim N1
                Dim N2
                Dim N3
                ' Node numbers come from the triangle index, in the order of its vertices. Even
                ' triangles take N1, N1 + 1 and N1 + 1 + TextBox2; odd triangles take N1, N1 +
                ' TextBox2 + 1 and N1 + TextBox2. A strip holds 2 × TextBox2 triangles and TextBox2
                ' + 1 nodes per column. Example: with TextBox2 = 9, triangle 20 gives N1 = 1 + 10 =
                ' 11. majGraph3 repeats this formula, so both must change together.
                If Floor(numstructmesh / 2) = numstructmesh / 2 Then
                    N1 = Floor(numstructmesh / (CDbl(TextBox2.Text) * 2)) + numstructmesh / 2
                    N2 = N1 + 1
                    N3 = N2 + CDbl(TextBox2.Text)
                Else
                    N1 = Floor(numstructmesh / (CDbl(TextBox2.Text) * 2)) + (numstructmesh - 1) / 2 + 1
                    N3 = N1 + CDbl(TextBox2.Text)
                    N2 = N3 + 1

                End If


                ' A triangle of zero area would make 1 / A infinite, so its strains are set to 0.
                If A = 0 Then
                    dudx = 0
                    dvdy = 0
                    gamma = 0
                Else
                    ' Example with the triangle above: if u is 0, 0 and 0.1 at the three vertices,
                    ' dudx = (1 / −100) × (−10 × 0.1) = 0.01.
                    dudx = (1 / A) * (b * matriceU(1, N1) + c * matriceU(1, N2) + d * matriceU(1, N3))

                    dvdy = (1 / A) * (e * matriceU(2, N1) + f * matriceU(2, N2) + g * matriceU(2, N3))

                    ' gamma is the engineering shear strain du/dy + dv/dx.
                    gamma = (1 / A) * (e * matriceU(1, N1) + f * matriceU(1, N2) + g * matriceU(1, N3) + b * matriceU(2, N1) + c * matriceU(2, N2) + d * matriceU(2, N3))
                End If

                ' Displacements and coordinates are both in pixels, so the strains have no unit
                ' and the stresses come out in the unit of TextBox3.
                Dim Ey = CDbl(TextBox3.Text)
                Dim nu = CDbl(TextBox4.Text)

                ' Plane-stress Hooke's law: sxx = E/(1 − ν²)(εx + ν εy), and sxy = E(1 − ν)/(2(1 −
                ' ν²))·γ, which equals E/(2(1 + ν))·γ. With E = 1 and ν = 0.47, E/(1 − ν²) ≈ 1.284.
                Dim sxx = Ey / (1 - nu ^ 2) * (dudx + nu * dvdy)
                Dim syy = Ey / (1 - nu ^ 2) * (nu * dudx + dvdy)
                Dim sxy = Ey / (1 - nu ^ 2) / 2 * (gamma * (1 - nu))
                Dim contrainte As Object = 0
                ' matriceU holds initial minus deformed, so every strain has the opposite sign;
                ' the absolute values, and the squares in "vm", remove it. A kind that matches no
                ' Case leaves contrainte at 0.
                Select Case typectrte

                    Case "sxx"
                        contrainte = Math.Abs(sxx)

                    Case "syy"
                        contrainte = Math.Abs(syy)
                    Case "sxy"
                        contrainte = Math.Abs(sxy)
                    ' Example: with sxx = 100 and syy = sxy = 0, (1/√2) × √(10000 + 10000) = 100.
                    Case "vm"
                        'Von-mises
                        contrainte = (1 / Sqrt(2)) * ((sxx - syy) ^ 2 + syy ^ 2 + sxx ^ 2 + 6 * (sxy ^ 2)) ^ 0.5
                End Select

                ' Multiplying by 1 turns the stored String into a number before 1 is added.
                nodalstress(1, N1) = nodalstress(1, N1) * 1 + 1
                nodalstress(1, N2) = nodalstress(1, N2) * 1 + 1
                nodalstress(1, N3) = nodalstress(1, N3) * 1 + 1

                nodalstress(2, N1) = nodalstress(2, N1) + contrainte
                nodalstress(2, N2) = nodalstress(2, N2) + contrainte
                nodalstress(2, N3) = nodalstress(2, N3) + contrainte

            Next


            'division par nb frames et grille des noeuds
            For noeudNum As Single = 1 To numnode

                ' A node that no triangle touched gets 0 rather than a division by zero.
                If nodalstress(1, noeudNum) = 0 Then
                    nodalstress(2, noeudNum) = 0
                Else
                    nodalstress(2, noeudNum) = nodalstress(2, noeudNum) / nodalstress(1, noeudNum)

                End If
            Next


            ' The minimum starts very high and the maximum at 0, so the first node sets both.
            Dim nodalstressMini As Object = 1.0E+18
            Dim nodalstressMaxi As Object = 0


            'total number of nodes
            For noeudNum As Single = 0 To numnode - 1
                If Math.Abs(nodalstress(2, noeudNum) * 1) > nodalstressMaxi Then
                    nodalstressMaxi = Math.Abs(CDbl(nodalstress(2, noeudNum)))
                End If
                If Math.Abs(nodalstress(2, noeudNum) * 1) < nodalstressMini Then
                    nodalstressMini = Math.Abs(CDbl(nodalstress(2, noeudNum)))
                End If
            Next

            ' The node maximum and minimum are shown next to the scale.
            Label6.Text = nodalstressMaxi
            Label7.Text = nodalstressMini

            Dim RangeStress = nodalstressMaxi - nodalstressMini
            Dim niveau


            'total number of nodes
            For noeudNum As Single = 0 To numnode - 1
                ' When all nodes are equal, every node gets level 0.5: red 0, green 254, blue 1.
                If RangeStress = 0 Then
                    niveau = 0.5
                Else
                    niveau = (nodalstress(2, noeudNum) - nodalstressMini) / RangeStress * 255
                End If
                ' The cap keeps (niveau − 127) × 2 at 254 at most, inside the 0–255 range that
                ' FromArgb accepts.
                If niveau > 254 Then niveau = 254

                Dim rouge
                Dim verte
                Dim bleu
                ' Example: with minimum 2 and maximum 12, a node at 7 gives level 127.5, which is
                ' red 1, green 0, blue 254.
                If niveau > 127 Then
                    rouge = (niveau - 127) * 2
                    verte = 0
                    bleu = 255 - (niveau - 127) * 2
                Else
                    rouge = 0
                    bleu = niveau * 2
                    verte = 255 - niveau * 2

                End If
                ' The lowest value is pure green, the middle blue and the highest red.
                nodalColor(noeudNum) = Color.FromArgb(255, rouge, verte, bleu)
            Next

            'painting the x and y gradient palette
            majGraph3()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        typeCalcu = "syy"
        CalculSigma(typeCalcu)
        Label5.Text = "Contrainte normale selon y en MPa"

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        typeCalcu = "sxy"
        CalculSigma(typeCalcu)
        Label5.Text = "Contrainte de cisaillement en MPa"

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        typeCalcu = "vm"
        CalculSigma(typeCalcu)
        Label5.Text = "Contrainte équivalente de Von-Mises en MPa"


    End Sub


    ''' <summary>
    ''' Reruns deformed detection, matching, meshing and the last chosen stress map on a new frame,
    ''' once Timer5 has copied it into TempBitmap2.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Needs an open camera; unlike Button2 and Button5, this handler does not catch a failure
        ' here.
        CaptureInformation2.CaptureInfo.CaptureFrame()
        topD = 0
        majEnCours = True
        Timer5.Start()
        ' DoEvents lets Timer5 and the frame event run while the handler waits for the copy.
        Do While majEnCours
            Application.DoEvents()
        Loop
        ' From here on the steps are those of Button6, run on the new frame.
        nbnoeudDef = 0

        TempBitmap = TempBitmap2
        testFronts(False)
        Correspondance() 'Nous cherchons les correspondances entre les noeuds initiaux et definitifs
        CalculMaillage()
        Timer1.Start()
        ' Before any stress button has been pressed, typeCalcu matches no Case, so every node gets
        ' 0.
        CalculSigma(typeCalcu)
        majGraph3()
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Copies the latest camera frame into both images on the second tick, at least one interval
    ''' after CaptureFrame, so NewCaptureReady has had a chance to replace TempBitmap. If it has
    ''' not, the previous frame is copied.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        If topD = 1 Then
            TempBitmap1 = TempBitmap
            TempBitmap2 = TempBitmap
            Timer1.Start()
            topD = 0
            Timer4.Stop()
        End If

        ' This also runs after the copy, so topD ends at 1 until the next button sets it back to
        ' 0.
        topD = topD + 1

    End Sub

    ''' <summary>
    ''' Same delayed copy, for the loaded image only; it ends the wait of Button13.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        ' Only TempBitmap2 changes here; clearing majEnCours lets Button13 go on.
        If topD = 1 Then
            TempBitmap2 = TempBitmap
            Timer1.Start()
            topD = 0
            majEnCours = False
            Timer5.Stop()

        End If

        topD = topD + 1
    End Sub

End Class
