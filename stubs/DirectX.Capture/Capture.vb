' Stand-in for the DirectX.Capture library, the DirectShow video-capture library that runs on
' Windows only and that no registry serves. It is not a camera driver: its one video device films
' the image file that the environment variable CAMERA_IMAGE names. With no such file, no device is
' listed, as on a machine without a camera. Only the members that correlation_d_images calls are
' here. It records no sound, so it ignores the audio device that Capture is given.
Imports System.Collections.ObjectModel
Imports System.IO

''' <summary>
''' A device or codec, known by its name. A video device also knows the image file it films.
''' </summary>
Public Class Filter
    Public ReadOnly Property Name As String
    Friend ReadOnly Property ImageFile As String

    Friend Sub New(ByVal name As String, Optional ByVal imageFile As String = Nothing)
        Me.Name = name
        Me.ImageFile = imageFile
    End Sub
End Class

''' <summary>
''' The devices and codecs of this machine, listed when the object is made.
''' </summary>
Public Class Filters
    Public ReadOnly Property VideoInputDevices As ReadOnlyCollection(Of Filter)
    Public ReadOnly Property VideoCompressors As ReadOnlyCollection(Of Filter)

    Public Sub New()
        Dim video As New List(Of Filter)
        Dim image As String = Environment.GetEnvironmentVariable("CAMERA_IMAGE")
        If Not String.IsNullOrEmpty(image) AndAlso File.Exists(image) Then
            video.Add(New Filter("Caméra (" & Path.GetFileName(image) & ")", Path.GetFullPath(image)))
        End If
        VideoInputDevices = video.AsReadOnly()
        VideoCompressors = New List(Of Filter) From {New Filter("Sans compression"), New Filter("MJPEG")}.AsReadOnly()
    End Sub
End Class

''' <summary>
''' A capture from one video device. Each frame is the device's image file read afresh and scaled to
''' FrameSize. Like a real device's next frame, FrameCaptureComplete arrives one frame period (1 /
''' FrameRate) after CaptureFrame, on the thread that called it.
''' </summary>
Public Class Capture
    Implements IDisposable

    Public Event FrameCaptureComplete(ByVal Frame As PictureBox)

    Private ReadOnly camera As Filter
    Private preview As Control
    Private ended As Boolean

    Public Property VideoCompressor As Filter
    Public Property FrameSize As Size = New Size(640, 480)
    Public Property FrameRate As Double = 30

    Public Sub New(ByVal videoDevice As Filter, ByVal audioDevice As Filter)
        camera = videoDevice
    End Sub

    ''' <summary>
    ''' The control that shows the camera's picture, stretched to its size.
    ''' </summary>
    Public Property PreviewWindow As Control
        Get
            Return preview
        End Get
        Set(ByVal value As Control)
            preview = value
            RenderPreview()
        End Set
    End Property

    Public Sub RenderPreview()
        If preview IsNot Nothing Then ShowPreview(ReadFrame())
    End Sub

    Public Sub CaptureFrame()
        Dim frame As Bitmap = ReadFrame()
        ShowPreview(frame)
        Dim period As New Timer With {.Interval = CInt(1000 / FrameRate)}
        AddHandler period.Tick, Sub()
                                    period.Dispose()
                                    If Not ended Then RaiseEvent FrameCaptureComplete(New PictureBox With {.Image = frame})
                                End Sub
        period.Start()
    End Sub

    ''' <summary>
    ''' Ends the capture: a frame still on its way is not handed on.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ended = True
    End Sub

    Private Sub ShowPreview(ByVal frame As Bitmap)
        preview.BackgroundImageLayout = ImageLayout.Stretch
        preview.BackgroundImage = frame
    End Sub

    ''' <summary>
    ''' Reads the whole file first, so that it is not kept open and can be replaced between frames.
    ''' </summary>
    Private Function ReadFrame() As Bitmap
        Using source As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(camera.ImageFile)))
            Return New Bitmap(source, FrameSize)
        End Using
    End Function
End Class
