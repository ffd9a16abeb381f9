Public Class SelecPoint
    Private Declare Function GetPixel Lib "gdi32" (ByVal hdc As IntPtr, _
        ByVal X As Integer, ByVal Y As Integer) As Integer
    Private Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hdc As IntPtr) As Integer
    ''' <summary>
    ''' Screen device context, taken in Load and released in FormClosing; every timer tick reads
    ''' pixels through it.
    ''' </summary>
    Dim desktopDc As IntPtr
    Public r As Integer
    Public g As Integer
    Public b As Integer

    Private Sub SelecPoint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.localiser2 = False
        Timer1.Stop()
        ' Passes the zero window handle to match the GetDC(IntPtr.Zero) call that produced this
        ' context.
        ReleaseDC(IntPtr.Zero, desktopDc)
    End Sub
    Private Sub SelecPoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        desktopDc = GetDC(IntPtr.Zero)
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim NewColor As Color
        Dim returnColor As Integer
        Dim monpoint As Point = MousePosition
        ' CShort throws OverflowException for coordinates beyond the Short range.
        returnColor = GetPixel(desktopDc, CShort(monpoint.X), CShort(monpoint.Y))
        ' GetPixel packs red in the low byte, then green, then blue: &H00336699 gives r=153,
        ' g=102, b=51.
        r = returnColor And &HFF
        g = (returnColor And &HFF00) >> 8
        b = (returnColor And &HFF0000) >> 16
        NewColor = Color.FromArgb(r, g, b)
        Form1.R2 = r
        Form1.G2 = g
        Form1.B2 = b
        Me.BackColor = NewColor
        ' The / operator divides as Double, so a zero blue or green channel yields Infinity or NaN
        ' rather than an exception.
        Form1.R2B2 = CType(r / b, Single)
        Form1.G2B2 = CType(g / b, Single)
        Form1.R2G2 = CType(r / g, Single)
    End Sub
End Class
