' Stand-in for Black Ice's ActiveX viewer control (BIDISPLib / AxBIDISPLib), which can't be had
' here. It shows the packed DIB whose address is in hDib, with only the members that Form1 uses.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace Global.BIDISPLib

    Public Enum enumAlignment
        alignCENTER = 1
    End Enum

    Public Enum enumBorderStyle
        styleSINGLE = 1
    End Enum

    ' The value is the border's width in pixels.
    Public Enum enumBorderThickness
        THICK_2 = 2
    End Enum

End Namespace

Namespace Global.AxBIDISPLib

    Public Class AxBIDisp
        Inherits Control
        Implements ISupportInitialize

        Private m_hDib As Long
        Private m_Picture As Bitmap

        ''' <summary>
        ''' OcxState is only stored here and never applied, whereas the AxHost-based wrapper that
        ''' this class stands in for uses it to restore the ActiveX control's saved properties.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Property Alignment As BIDISPLib.enumAlignment
        Public Property BorderStyle As BIDISPLib.enumBorderStyle
        Public Property BorderThickness As BIDISPLib.enumBorderThickness
        Public Property BorderColor As Color = Color.Black

        ' The address of a packed DIB: a BITMAPINFOHEADER, its colour table, then bottom-up rows
        ' padded to 4 bytes. It is read into a bitmap by prefixing a BMP file header.
        Public Property hDib As Long
            Get
                Return m_hDib
            End Get
            Set(ByVal value As Long)
                m_hDib = value
                If m_Picture IsNot Nothing Then m_Picture.Dispose()
                m_Picture = Nothing
                If value <> 0 Then
                    Dim p As New IntPtr(value)
                    Dim cbHeader As Integer = Marshal.ReadInt32(p)
                    Dim width As Integer = Marshal.ReadInt32(p, 4)
                    Dim height As Integer = Math.Abs(Marshal.ReadInt32(p, 8))
                    Dim bitCount As Integer = Marshal.ReadInt16(p, 14)
                    Dim colors As Integer = Marshal.ReadInt32(p, 32)
                    If colors = 0 AndAlso bitCount <= 8 Then colors = 1 << bitCount
                    If Marshal.ReadInt32(p, 16) = 3 Then colors += 3 ' BI_BITFIELDS masks
                    Dim cbBits As Integer = cbHeader + colors * 4
                    Dim dib(cbBits + ((width * bitCount + 31) \ 32) * 4 * height - 1) As Byte
                    Marshal.Copy(p, dib, 0, dib.Length)
                    Dim bmp As New MemoryStream()
                    Dim w As New BinaryWriter(bmp)
                    w.Write(CShort(&H4D42))
                    w.Write(14 + dib.Length)
                    w.Write(0)
                    w.Write(14 + cbBits)
                    w.Write(dib)
                    m_Picture = New Bitmap(bmp)
                End If
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_Picture IsNot Nothing Then
                Dim x As Integer = 0, y As Integer = 0
                If Alignment = BIDISPLib.enumAlignment.alignCENTER Then
                    x = (Width - m_Picture.Width) \ 2
                    y = (Height - m_Picture.Height) \ 2
                End If
                e.Graphics.DrawImageUnscaled(m_Picture, x, y)
            End If
            If BorderStyle = BIDISPLib.enumBorderStyle.styleSINGLE Then
                Using pen As New Pen(BorderColor)
                    For i As Integer = 0 To BorderThickness - 1
                        e.Graphics.DrawRectangle(pen, i, i, Width - 1 - 2 * i, Height - 1 - 2 * i)
                    Next
                End Using
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
