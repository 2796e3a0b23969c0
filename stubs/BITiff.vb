' Stand-in for Black Ice's ActiveX TIFF control (BITIFF.BITiffCtrl.1), which can't be had here.
' LoadTiffFromMemory decodes a TIFF file held in memory into a new packed DIB.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.BITIFF

    <ProgId("BITIFF.BITiffCtrl.1")>
    Public Class BITiffCtrl

        ' Bytes per value of each TIFF field type, by type number.
        Private Shared ReadOnly TypeSizes() As Integer = {0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8, 4}
        Private m_Base As Long
        Private m_Motorola As Boolean

        ' Reads an unsigned value of size bytes at offset into the file, in the file's byte order.
        Private Function Read(ByVal offset As Long, ByVal size As Integer) As Long
            Dim value As Long = 0
            For i As Integer = 0 To size - 1
                value = value << 8 Or Marshal.ReadByte(New IntPtr(m_Base + offset + If(m_Motorola, i, size - 1 - i)))
            Next
            Return value
        End Function

        ' Returns the address of a packed DIB (from Marshal.AllocHGlobal) holding the zero-based page
        ' of the TIFF file at address, or 0 when it is not a TIFF file or can't be decoded. No length
        ' is given, so the file's end is found from its header and IFDs.
        Public Function LoadTiffFromMemory(ByVal address As Long, ByVal page As Integer) As Long
            Try
                m_Base = address
                Dim order As Long = Read(0, 2)
                m_Motorola = (order = &H4D4D)
                If (order <> &H4949 AndAlso Not m_Motorola) OrElse Read(2, 2) <> 42 Then Return 0

                Dim fileEnd As Long = 8
                Dim ifd As Long = Read(4, 4)
                While ifd <> 0
                    Dim count As Long = Read(ifd, 2)
                    fileEnd = Math.Max(fileEnd, ifd + 6 + count * 12)
                    Dim offsets, counts, strips As Long
                    Dim offsetSize, countSize As Integer
                    For entry As Long = ifd + 2 To ifd + count * 12 Step 12
                        Dim tag As Long = Read(entry, 2)
                        Dim size As Integer = TypeSizes(CInt(Read(entry + 2, 2)))
                        Dim n As Long = Read(entry + 4, 4)
                        Dim data As Long = If(size * n > 4, Read(entry + 8, 4), entry + 8)
                        fileEnd = Math.Max(fileEnd, data + size * n)
                        If tag = 273 OrElse tag = 324 Then offsets = data : offsetSize = size : strips = n
                        If tag = 279 OrElse tag = 325 Then counts = data : countSize = size
                    Next
                    For i As Long = 0 To strips - 1
                        fileEnd = Math.Max(fileEnd, Read(offsets + i * offsetSize, offsetSize) + Read(counts + i * countSize, countSize))
                    Next
                    ifd = Read(ifd + 2 + count * 12, 4)
                End While

                Dim tiff(CInt(fileEnd) - 1) As Byte
                Marshal.Copy(New IntPtr(address), tiff, 0, tiff.Length)
                Using image As New Bitmap(New MemoryStream(tiff)), bmp As New MemoryStream()
                    image.SelectActiveFrame(FrameDimension.Page, page)
                    image.Save(bmp, ImageFormat.Bmp)
                    ' A BMP file is a 14-byte file header followed by a packed DIB.
                    Dim dib As IntPtr = Marshal.AllocHGlobal(CInt(bmp.Length) - 14)
                    Marshal.Copy(bmp.GetBuffer(), 14, dib, CInt(bmp.Length) - 14)
                    Return dib.ToInt64()
                End Using
            Catch ex As Exception
                Return 0
            End Try
        End Function

    End Class

End Namespace
