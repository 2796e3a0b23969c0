' Form1's jobs, run as a user runs them: its buttons, with each dialog they open answered from
' a timer that ticks inside the dialog's modal loop.
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

Public Class Form1Tests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own freshly
    ''' shown Form1.
    ''' </summary>
    Private ReadOnly f As New LoadFromMemory.Form1()

    Public Sub New()
        f.Show()
    End Sub

    ' Clicks the named button of Form1; each dialog that opens meanwhile is handed to answer.
    Private Sub Click(ByVal button As String, ByVal answer As Action(Of Form))
        ' Modal dialogs keep pumping messages, so this timer still ticks while PerformClick is
        ' blocked inside a dialog. It stops while answer runs so that a nested modal loop doesn't
        ' re-enter, then restarts so a later dialog, such as a message box after the file dialog,
        ' is answered too.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each d As Form In Application.OpenForms
                                       If d IsNot f AndAlso d.Visible Then timer.Stop() : answer(d) : timer.Start() : Exit For
                                   Next
                               End Sub
        timer.Start()
        ' PerformClick returns only after the handler and every dialog it opened have closed, so
        ' the timer can be disposed afterwards.
        CType(f.Controls(button), Button).PerformClick()
        timer.Dispose()
    End Sub

    ' Picks path in the Load button's file dialog; returns the text of the message box shown, if any.
    Private Function Load(ByVal path As String) As String
        Dim message As String = Nothing
        Click("BtnLoad", Sub(d)
                                ' A form with a private msgbox_text field is taken as a message
                                ' box; its text is recorded and the form closed. Any other form is
                                ' treated as the file dialog.
                                Dim text As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                If text IsNot Nothing Then message = text.GetValue(d) : d.Close() : Return
                                For Each c As Control In d.Controls
                                    ' The empty ComboBox is taken as the file-name box, and the
                                    ' path is typed into it.
                                    If c.GetType() Is GetType(ComboBox) AndAlso c.Text = "" Then c.Text = path
                                Next
                                CType(d.AcceptButton, Button).PerformClick()
                            End Sub)
        ' Stays Nothing when no message box appeared during the load.
        Return message
    End Function

    <Fact>
    Public Sub StartsWithItsControlsAndResources()
        Assert.StartsWith("Pick a TIFF file", f.Controls("label1").Text)
        Assert.NotNull(CType(f.Controls("pictureBox1"), PictureBox).Image)
        Assert.NotNull(f.Icon)
        Assert.Equal(BIDISPLib.enumBorderStyle.styleSINGLE, CObj(f.Controls("BIDisp")).BorderStyle)
        f.Close()
    End Sub

    <Fact>
    Public Sub AboutOpensTheDialogAndOkReturns()
        Dim about As Form = Nothing
        Click("BtnAbout", Sub(d)
                                 about = d
                                 CType(d.Controls("BtnOK"), Button).PerformClick()
                             End Sub)
        Assert.IsType(Of LoadFromMemory.FormAbout)(about)
        Assert.False(about.Visible)
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        CType(f.Controls("BtnExit"), Button).PerformClick()
        ' Closing a form shown modelessly disposes it, so IsDisposed shows that Exit closed it.
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub LoadShowsThePickedTiffAndKeepsItAfterErrors()
        Dim viewer As Control = f.Controls("BIDisp")
        Dim tiff As String = Path.GetTempFileName()
        Using red As New Bitmap(64, 48)
            Graphics.FromImage(red).Clear(Color.Red)
            red.Save(tiff, Imaging.ImageFormat.Tiff)
        End Using
        Assert.Null(Load(tiff))
        ' Late binding through CObj reaches hDib, which Control doesn't declare.
        Dim hDib As Long = CObj(viewer).hDib
        Assert.NotEqual(0L, hDib)
        Using shot As New Bitmap(viewer.Width, viewer.Height)
            viewer.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            ' The centre pixel is red whether the 64×48 image is larger or smaller than the
            ' viewer, because centring puts the image's middle at the control's middle.
            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(shot.Width \ 2, shot.Height \ 2).ToArgb())
        End Using

        File.WriteAllBytes(tiff, New Byte() {})
        ' An empty file fails before decoding, and plain text fails in LoadTiffFromMemory, which
        ' returns 0.
        Assert.Equal("Error getting the size of the file.", Load(tiff))
        File.WriteAllText(tiff, "not a TIFF file")
        Assert.Equal("Error loading DIB from the memory block.", Load(tiff))
        ' The failed loads must leave the earlier DIB in the viewer.
        Assert.Equal(hDib, CObj(viewer).hDib)
        File.Delete(tiff)
        f.Close()
    End Sub

End Class
