' Eight button handlers test GIF transparency with GDI+. Button1 and Button2 load plmm.jpg, make
' its yellow pixels transparent, show it in PictureBox1 and encode it as GIF, either to memory or
' to out1.gif. Button3 to Button8 all read out1.gif, which Button2 writes, so it must exist first.
' They set pure-black palette entries to transparent and show the result in PictureBox2. Button5
' to Button8 first copy the raw index bytes into a new 8bpp bitmap, then differ only in how that
' bitmap is saved and reloaded; GetEncoderInfo finds the PNG encoder for Button8.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO

Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim bmp As New Bitmap("plmm.jpg")
        ' Only pixels exactly equal to Color.Yellow get alpha 0; a near-yellow such as (255,254,0)
        ' stays opaque.
        bmp.MakeTransparent(Color.Yellow)
        Me.PictureBox1.Image = bmp

        Dim image2 As Image
        Dim ms As New MemoryStream
        bmp.Save(ms, ImageFormat.Gif)
        ' image2 keeps reading from ms, so the stream must stay open for as long as PictureBox2
        ' shows it.
        image2 = Image.FromStream(ms)
        Me.PictureBox2.Image = image2

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim bmp As New Bitmap("plmm.jpg")
        bmp.MakeTransparent(Color.Yellow)
        Me.PictureBox1.Image = bmp
        ' The relative path puts out1.gif in the working directory, where the other handlers look
        ' for it.
        bmp.Save("out1.gif", ImageFormat.Gif)
        Me.PictureBox2.ImageLocation = "out1.gif"

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Reading the file into a byte array, rather than passing the path to Bitmap, leaves
        ' out1.gif unlocked so Button2 can overwrite it later.
        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap


        ' Palette returns a copy, so editing palet changes nothing until it is assigned to a
        ' bitmap.
        Dim palet As ColorPalette = bmp.Palette
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            ' The test ignores alpha and needs all three channels at exactly zero; an entry of
            ' (0,0,1) stays opaque.
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            Else
                ' Keeps the entry's own colour and forces full opacity, so entry (10,20,30)
                ' stays (10,20,30) at alpha 255.
                palet.Entries(i) = Color.FromArgb(255, tmp.R, tmp.G, tmp.B)
            End If
        Next
        ' The clone has the same pixel indexes, so bmp and bmp2 differ only in the palette
        ' assigned next.
        bmp2 = bmp.Clone
        bmp2.Palette = palet

        Me.PictureBox2.Image = bmp2

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap


        Dim palet As ColorPalette = bmp.Palette
        ' Same palette rewrite as Button3; only the output path differs.
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            Else
                palet.Entries(i) = Color.FromArgb(255, tmp.R, tmp.G, tmp.B)
            End If
        Next
        bmp2 = bmp.Clone
        bmp2.Palette = palet

        bmp2.Save("out2.gif")
        Me.PictureBox2.ImageLocation = "out2.gif"

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap


        Dim palet As ColorPalette = bmp.Palette
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            ' Unlike Button3 and Button4, non-black entries keep whatever alpha they were loaded
            ' with.
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            End If
        Next
        ' A new bitmap of the same size, filled below with bmp's raw index bytes and shown with
        ' the edited palette.
        bmp2 = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format8bppIndexed)
        bmp2.Palette = palet

        ' The single block copy assumes both locks have the same stride, which holds when out1.gif
        ' loads as 8bpp indexed; for example, width 101 gives a stride of 104 bytes, since rows
        ' are padded to a multiple of 4.
        Dim bmpdata As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim bmpdata2 As BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), ImageLockMode.WriteOnly, bmp2.PixelFormat)

        Dim bytes(bmpdata.Stride * bmpdata.Height - 1) As Byte

        Marshal.Copy(bmpdata.Scan0, bytes, 0, bytes.Length)
        Marshal.Copy(bytes, 0, bmpdata2.Scan0, bytes.Length)
        ' Both bitmaps must be unlocked before bmp2 is saved or drawn.
        bmp.UnlockBits(bmpdata)
        bmp2.UnlockBits(bmpdata2)

        bmp2.Save("out3.gif")
        Me.PictureBox2.ImageLocation = "out3.gif"

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap


        Dim palet As ColorPalette = bmp.Palette
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            End If
        Next
        bmp2 = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format8bppIndexed)
        bmp2.Palette = palet

        Dim bmpdata As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim bmpdata2 As BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), ImageLockMode.WriteOnly, bmp2.PixelFormat)

        Dim bytes(bmpdata.Stride * bmpdata.Height - 1) As Byte

        Marshal.Copy(bmpdata.Scan0, bytes, 0, bytes.Length)
        Marshal.Copy(bytes, 0, bmpdata2.Scan0, bytes.Length)
        bmp.UnlockBits(bmpdata)
        bmp2.UnlockBits(bmpdata2)

        Dim ms As New MemoryStream

        bmp2.Save(ms, ImageFormat.Gif)
        ' Disposing bmp2 is possible because img is decoded from ms, which stays open as img's
        ' source.
        bmp2.Dispose()

        ' FromStream returns an Image; it is narrowed to Bitmap implicitly.
        Dim img As Bitmap = Image.FromStream(ms)

        Me.PictureBox2.Image = img


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap


        Dim palet As ColorPalette = bmp.Palette
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            End If
        Next
        bmp2 = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format8bppIndexed)
        bmp2.Palette = palet

        Dim bmpdata As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim bmpdata2 As BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), ImageLockMode.WriteOnly, bmp2.PixelFormat)

        Dim bytes(bmpdata.Stride * bmpdata.Height - 1) As Byte

        Marshal.Copy(bmpdata.Scan0, bytes, 0, bytes.Length)
        Marshal.Copy(bytes, 0, bmpdata2.Scan0, bytes.Length)
        bmp.UnlockBits(bmpdata)
        bmp2.UnlockBits(bmpdata2)

        Dim ms As New MemoryStream

        Try
            ' Any failure to save in the bitmap's own RawFormat is shown in full in a critical
            ' message box; PictureBox2 is not updated by this handler.
            bmp2.Save(ms, bmp2.RawFormat)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        Finally
            ' Runs whether or not Save threw, so bmp2 is released on both paths.
            bmp2.Dispose()
        End Try


    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes("out1.gif")))
        Me.PictureBox1.Image = bmp
        Dim bmp2 As Bitmap

        Dim palet As ColorPalette = bmp.Palette
        For i As Integer = 0 To palet.Entries.Length - 1
            Dim tmp As Color = palet.Entries(i)
            If tmp.R = 0 And tmp.G = 0 And tmp.B = 0 Then
                palet.Entries(i) = Color.Transparent
            End If
        Next
        bmp2 = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format8bppIndexed)
        bmp2.Palette = palet

        Dim bmpdata As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim bmpdata2 As BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), ImageLockMode.WriteOnly, bmp2.PixelFormat)

        Dim bytes(bmpdata.Stride * bmpdata.Height - 1) As Byte

        Marshal.Copy(bmpdata.Scan0, bytes, 0, bytes.Length)
        Marshal.Copy(bytes, 0, bmpdata2.Scan0, bytes.Length)
        bmp.UnlockBits(bmpdata)
        bmp2.UnlockBits(bmpdata2)

        Dim ms As New MemoryStream

        ' Passing Nothing for the parameters saves with the encoder's default settings; if
        ' GetEncoderInfo finds no PNG encoder, it returns Nothing instead.
        bmp2.Save(ms, GetEncoderInfo("image/png"), Nothing)
        bmp2.Dispose()

        Dim img As Image = Image.FromStream(ms)

        Me.PictureBox2.Image = img


    End Sub

    ''' <summary>
    ''' Scans the installed encoders in order and returns the first whose MimeType equals mimeType,
    ''' or Nothing if none match; "image/png" finds the built-in PNG encoder.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mimeType As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders As ImageCodecInfo()

        encoders = ImageCodecInfo.GetImageEncoders()
        j = 0
        While j < encoders.Length
            If encoders(j).MimeType = mimeType Then
                Return encoders(j)
            End If
            j += 1
        End While
        Return Nothing

    End Function

End Class
