' Loads an image from a picked file through memory and shows it in the BIDisp viewer. Load styles
' the viewer. The Load button reads the whole file into a byte array and copies it into a block
' from Marshal.AllocHGlobal. It then passes that block's address to a late-bound BITiffCtrl
' object, whose LoadTiffFromMemory returns a DIB handle. The block is freed right after that call,
' so the viewer keeps only the handle.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Public Class Form1

    ''' <summary>
    ''' ActiveX controls such as the viewer, and the file dialog, need a single-threaded apartment.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        ' Closing this form ends Application.Run in Main, which ends the program.
        Me.Close()
    End Sub

    Private Sub BtnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbout.Click
        Dim AboutDlg As New FormAbout()
        AboutDlg.ShowDialog()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set the viewer display properties
        BIDisp.Alignment = BIDISPLib.enumAlignment.alignCENTER
        BIDisp.BorderStyle = BIDISPLib.enumBorderStyle.styleSINGLE
        BIDisp.BorderThickness = BIDISPLib.enumBorderThickness.THICK_2
        BIDisp.BorderColor = Color.Black
        BIDisp.BackColor = Color.White
    End Sub

    Private Sub BtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        ' Load a TIFF file from memory into a viewer and into a memory block with BITiff.LoadTiffFromMemory()

        Dim DIBHANDLE As Long             ' a handle to a memory DIB
        Dim ptrTiff As IntPtr             ' a pointer to a memory block containing the TIFF file data
        Dim FileDlg As OpenFileDialog = New OpenFileDialog()


        FileDlg.CheckFileExists = True
        FileDlg.CheckPathExists = True
        FileDlg.FilterIndex = 1
        FileDlg.Title = "Open a TIFF File to load into a memory block"
        FileDlg.Filter = "TIFF Files (*.tif)|*.tif;*.tiff|All Files (*.*)|*.*"

        If FileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then


            Dim fs As New FileStream(FileDlg.FileName, FileMode.Open, FileAccess.Read)
            Dim cbBuff As Int64 = fs.Length

            ' A zero-length file would mean a zero-byte allocation with nothing to decode, so the
            ' stream is closed and the handler stops before any memory is allocated.
            If cbBuff = 0 Then
                MsgBox("Error getting the size of the file.", vbOKOnly + vbExclamation)
                fs.Close()
                Return

            End If

            ' Allocate a temporary array to hold file data
            Dim tmpBuffer() As Byte = (New BinaryReader(fs)).ReadBytes(cbBuff)

            fs.Close()

            ' Allocate a memory block for the TIFF file data
            ptrTiff = Marshal.AllocHGlobal(New IntPtr(cbBuff))

            If ptrTiff = IntPtr.Zero Then
                MsgBox("Memory allocation error.", vbOKOnly + vbExclamation)
                Marshal.FreeHGlobal(ptrTiff)
                Return

            End If

            Try
                ' Copy the bytes from the array into the allocated memory
                Marshal.Copy(tmpBuffer, 0, ptrTiff, cbBuff)

                ' Create an instance of the BITiffCtrl from built-in OCX
                ' Use late binding to load the TIFF file from memory and return the DIB handle
                DIBHANDLE = CreateObject("BITIFF.BITiffCtrl.1").LoadTiffFromMemory(ptrTiff.ToInt64, 0)

            Finally
                ' Free up the allocated memory and its pointer
                Marshal.FreeHGlobal(ptrTiff)
            End Try

            ' A handle of zero or less counts as a failed load. Only a positive handle replaces
            ' the viewer's hDib, so after a failure the image shown before stays on screen.
            If DIBHANDLE > 0 Then
                ' Set the viewer's DIB to the loaded memory DIB
                BIDisp.hDib = DIBHANDLE

            Else
                MsgBox("Error loading DIB from the memory block.", vbOKOnly + vbExclamation)
                Return

            End If

        End If

    End Sub

End Class
