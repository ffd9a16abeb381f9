Imports System.Reflection
Imports System.Threading
Imports correlation_d_images

''' <summary>
''' The program as it starts itself: its own Main runs My.Application on a thread of its own, and
''' Form is the main form that My.Forms made for it. The test reaches the form through Invoke, and
''' the program's thread pumps the Windows Forms events, modal dialogs included.
''' </summary>
Public Class RunningProgram
    Implements IDisposable

    Public ReadOnly Form As Form1
    Private ReadOnly thread As Thread

    ''' <summary>
    ''' Starts the program. The stand-in camera films cameraImage; with Nothing there is no camera.
    ''' </summary>
    Public Sub New(Optional ByVal cameraImage As String = Nothing)
        Environment.SetEnvironmentVariable("CAMERA_IMAGE", cameraImage)
        thread = New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        thread.IsBackground = True
        thread.Start()
        Form = WaitFor(Function() Application.OpenForms.OfType(Of Form1)().FirstOrDefault(Function(f) f.IsHandleCreated), "the main window")
        WaitFor(Function() UI(Function() Form.Visible), "the main window shown")
        WaitForIdle()
    End Sub

    ''' <summary>
    ''' Polls probe until it gives something other than Nothing or False; a probe that throws has
    ''' not got there yet.
    ''' </summary>
    Public Shared Function WaitFor(Of T)(ByVal probe As Func(Of T), ByVal what As String, Optional ByVal seconds As Integer = 60) As T
        Dim limit = DateTime.Now.AddSeconds(seconds)
        Do
            Try
                Dim value As T = probe()
                If value IsNot Nothing AndAlso Not Object.Equals(value, False) Then Return value
            Catch ex As Exception
            End Try
            If DateTime.Now > limit Then Throw New TimeoutException("waited in vain for " & what)
            Thread.Sleep(50)
        Loop
    End Function

    Public Function UI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub UI(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    Public Function Control(Of T As Control)(ByVal name As String) As T
        Return UI(Function() CType(Form.Controls.Find(name, True)(0), T))
    End Function

    ''' <summary>
    ''' A private field of the main form, read on its thread.
    ''' </summary>
    Public Function Field(ByVal name As String) As Object
        Return UI(Function() GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form))
    End Function

    ''' <summary>
    ''' Shows the tab that holds the button, as a user would, then clicks it without waiting for
    ''' what it opens. A tab newly shown is first painted whole, which would wipe out what the
    ''' click draws on it, so the click waits for that paint, which can come some tenths of a
    ''' second late.
    ''' </summary>
    Public Sub Click(ByVal name As String)
        Dim button = Control(Of Button)(name)
        Dim page = CType(button.Parent, TabPage)
        Dim painted As Boolean = UI(Function() page.Visible)
        Dim onPaint As PaintEventHandler = Sub(sender, e) painted = True
        UI(Sub()
               AddHandler page.Paint, onPaint
               Control(Of TabControl)("TabControl1").SelectedTab = page
           End Sub)
        WaitFor(Function() painted, "the tab " & page.Name & " painted")
        UI(Sub() RemoveHandler page.Paint, onPaint)
        Form.BeginInvoke(New Action(AddressOf button.PerformClick))
    End Sub

    ''' <summary>
    ''' Puts the mouse pointer on the screen over the point (x, y) of control.
    ''' </summary>
    Public Sub PointAt(ByVal control As Control, ByVal x As Integer, ByVal y As Integer)
        UI(Sub() Cursor.Position = control.PointToScreen(New Point(x, y)))
    End Sub

    ''' <summary>
    ''' Raises the mouse event MouseDown, MouseMove or MouseUp of the left button at (x, y) of
    ''' control, as a click or a drag there does.
    ''' </summary>
    Public Sub Mouse(ByVal control As Control, ByVal [event] As String, ByVal x As Integer, ByVal y As Integer)
        UI(Sub() GetType(Control).GetMethod("On" & [event], BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)}))
    End Sub

    ''' <summary>
    ''' What the screen shows of the rectangle area of control.
    ''' </summary>
    Public Function Screen(ByVal control As Control, ByVal area As Rectangle) As Bitmap
        Return UI(Function()
                      Dim shot As New Bitmap(area.Width, area.Height)
                      Using g = Graphics.FromImage(shot)
                          g.CopyFromScreen(control.PointToScreen(area.Location), Point.Empty, area.Size)
                      End Using
                      Return shot
                  End Function)
    End Function

    ''' <summary>
    ''' Answers the open-file dialog with path, typed in the file name box that has the focus.
    ''' </summary>
    Public Sub ChooseFile(ByVal path As String)
        Dim dialog = WaitFor(Function() OpenForms().FirstOrDefault(Function(f) f.Text = "Open"), "the file dialog")
        UI(Sub() dialog.ActiveControl.Text = path)
        UI(AddressOf dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick)
        WaitForIdle()
    End Sub

    ''' <summary>
    ''' The text of the message box that the program shows, which is then closed with OK. Mono's
    ''' message box draws its text itself and keeps it in the field msgbox_text.
    ''' </summary>
    Public Function Message() As String
        Dim box = WaitFor(Function() OpenForms().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm"), "a message box")
        Dim text = UI(Function() CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
        UI(AddressOf box.Controls.OfType(Of Button)().First().PerformClick)
        WaitForIdle()
        Return text
    End Function

    ''' <summary>
    ''' Waits until the program is back waiting for the user: its thread in its main message loop,
    ''' out of the loop of a modal dialog and out of the program's own code. Mono's modal loop keeps
    ''' the quit message of a main window closed from within it.
    ''' </summary>
    Public Sub WaitForIdle()
        WaitFor(Function() UI(Function()
                                  Dim frames = New Diagnostics.StackTrace().GetFrames().Select(Function(f) f.GetMethod())
                                  Return frames.Count(Function(m) m.Name = "RunLoop") = 1 AndAlso Not frames.Any(Function(m) m.DeclaringType Is GetType(Form1))
                              End Function), "the program to wait for the user")
    End Sub

    Public Function OpenForms() As Form()
        Return UI(Function() Application.OpenForms.Cast(Of Form)().ToArray())
    End Function

    ''' <summary>
    ''' Closes the main window as a user would, and waits for the program to end.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each box In OpenForms().Where(Function(f) f IsNot Form)
            UI(AddressOf box.Close)
        Next
        UI(AddressOf Form.Close)
        Check(thread.Join(30000), "the program ended")
    End Sub
End Class
