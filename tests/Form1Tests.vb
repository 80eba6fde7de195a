' Each test works in a fresh temporary folder with a plmm.jpg of its own, shows a real Form1 and
' clicks its buttons as a user would.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Dispose switches back to this directory before deleting the temporary folder, so the folder
    ''' is no longer the process's current directory when it is removed.
    ''' </summary>
    Private ReadOnly oldFolder As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' GetRandomFileName gives each test instance its own folder, so plmm.jpg and the out files
    ''' written by one test never reach another.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1
    ''' <summary>
    ''' Counts PictureBox2's LoadCompleted events. Click compares it before and after a button press
    ''' to tell when an asynchronous load has finished.
    ''' </summary>
    Private loads As Integer

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Relative names such as plmm.jpg and out1.gif, used here and in the tests' checks,
        ' resolve against this folder.
        Directory.SetCurrentDirectory(folder)
        ' A yellow background with a black square and a red circle.
        Using input As New Bitmap(129, 152), g As Graphics = Graphics.FromImage(input)
            g.Clear(Color.Yellow)
            g.FillRectangle(Brushes.Black, 10, 10, 40, 40)
            g.FillEllipse(Brushes.Red, 60, 70, 60, 60)
            ' The 129 by 152 size is what Button1ShowsTheTransparentBitmapAndItsGifCopy later
            ' expects in PictureBox2.
            input.Save("plmm.jpg", ImageFormat.Jpeg)
        End Using
        form.Show()
        AddHandler CType(form.Controls("PictureBox2"), PictureBox).LoadCompleted, Sub(sender, e) Threading.Interlocked.Increment(loads)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.SetCurrentDirectory(oldFolder)
        Directory.Delete(folder, True)
    End Sub

    ' Mono loads a PictureBox's ImageLocation asynchronously, so a click that sets it waits, with
    ' the messages pumped, until that load has completed.
    Private Sub Click(ByVal ParamArray names As String())
        Dim box As PictureBox = form.Controls("PictureBox2")
        For Each name As String In names
            ' The location and count are taken before the click, so the loop below can see whether
            ' this click started a new load.
            Dim location As String = box.ImageLocation
            Dim loadsBefore As Integer = loads
            ' Button3WithoutOut1GifRaisesAndKeepsPictureBox2 expects an exception from the button
            ' to surface through this call.
            CType(form.Controls(name), Button).PerformClick()
            Dim deadline As Date = Date.Now.AddSeconds(10)
            ' The wait ends when the click left ImageLocation unchanged, when a load has
            ' completed, or after ten seconds. For example, Button2 sets ImageLocation to
            ' out1.gif, so the loop pumps messages until loads rises. A timeout does not fail the
            ' test here; the asserts that follow decide.
            While box.ImageLocation <> location AndAlso loads = loadsBefore AndAlso Date.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        Next
    End Sub

    Private Function Shown(ByVal name As String) As Image
        Return CType(form.Controls(name), PictureBox).Image
    End Function

    Private Shared Function Header(ByVal fileName As String) As String
        ' Decodes only the first four bytes as text, so they can be compared with file signatures
        ' such as GIF8.
        Return Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(fileName), 0, 4)
    End Function

    Private Shared Function IsBlack(ByVal c As Color) As Boolean
        ' Alpha is ignored, so transparent black also counts as black.
        Return c.R = 0 AndAlso c.G = 0 AndAlso c.B = 0
    End Function

    <Fact>
    Public Sub TheStartMakesForm1TheMainForm()
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' MyApplication is looked up by name and created through its non-public constructor.
        ' Calling OnCreateMainForm sets MainForm without starting the application's message loop.
        Dim appType As Type = GetType(Form1).Assembly.GetType("TransParentGif.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        ' Using disposes the form that OnCreateMainForm created.
        Using mainForm As Form = appType.GetProperty("MainForm", flags).GetValue(app)
            Assert.IsType(Of Form1)(mainForm)
        End Using
    End Sub

    <Fact>
    Public Sub Button1ShowsTheTransparentBitmapAndItsGifCopy()
        ' The placeholder that the build copies beside the program.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plmm.jpg"), "plmm.jpg", True)
        Click("Button1")
        Assert.Equal(PixelFormat.Format32bppArgb, Shown("PictureBox1").PixelFormat)
        Assert.Equal(ImageFormat.Gif.Guid, Shown("PictureBox2").RawFormat.Guid)
        Assert.Equal(New Size(129, 152), Shown("PictureBox2").Size)
    End Sub

    <Fact>
    Public Sub Button2WritesOut1GifAndShowsIt()
        ' Button2 sets ImageLocation, so Click waits for the load before the asserts read
        ' PictureBox2.
        Click("Button2")
        Assert.Equal("GIF8", Header("out1.gif"))
        Assert.Equal("out1.gif", CType(form.Controls("PictureBox2"), PictureBox).ImageLocation)
        Assert.Equal(ImageFormat.Gif.Guid, Shown("PictureBox2").RawFormat.Guid)
    End Sub

    <Fact>
    Public Sub Button3MakesBlackEntriesTransparentAndKeepsTheOtherColours()
        ' Button3 reads out1.gif, so Button2 runs first to write it.
        Click("Button2", "Button3")
        Dim original As Color() = New Bitmap("out1.gif").Palette.Entries
        Dim edited As Color() = Shown("PictureBox2").Palette.Entries
        Assert.Equal(original.Length, edited.Length)
        ' Both checks together make sure the loop below tests the transparent branch and the
        ' kept-colour branch.
        Assert.Contains(original, Function(c) IsBlack(c))
        Assert.Contains(original, Function(c) Not IsBlack(c))
        For i As Integer = 0 To original.Length - 1
            If IsBlack(original(i)) Then
                Assert.Equal(0, edited(i).A)
            Else
                ' Alpha is forced to 255, so each non-black entry must stay opaque with the same
                ' RGB. For example, an original red (255, 0, 0) must become ARGB FF FF 00 00.
                Assert.Equal(Color.FromArgb(255, original(i)).ToArgb(), edited(i).ToArgb())
            End If
        Next
    End Sub

    <Fact>
    Public Sub Button4WritesOut2Gif()
        Click("Button2", "Button4")
        Assert.Equal("GIF8", Header("out2.gif"))
    End Sub

    <Fact>
    Public Sub Button5WritesPngDataToOut3Gif()
        Click("Button2", "Button5")
        ' The PNG signature begins with byte &H89 followed by PNG, so this shows out3.gif holds
        ' PNG data despite its name.
        Assert.Equal(ChrW(&H89) & "PNG", Header("out3.gif"))
    End Sub

    <Fact>
    Public Sub Button6ShowsTheCopyDecodedFromGif()
        Click("Button2", "Button6")
        Assert.Equal(ImageFormat.Gif.Guid, Shown("PictureBox2").RawFormat.Guid)
        Assert.Equal(New Bitmap("out1.gif").Size, Shown("PictureBox2").Size)
    End Sub

    <Fact>
    Public Sub Button7CompletesAndShowsOut1Gif()
        Click("Button2", "Button7")
        Assert.Equal(ImageFormat.Gif.Guid, Shown("PictureBox1").RawFormat.Guid)
        Assert.Equal(New Bitmap("out1.gif").Size, Shown("PictureBox1").Size)
    End Sub

    <Fact>
    Public Sub Button8ShowsPngThatKeepsTheNonBlackColours()
        Click("Button2", "Button8")
        Dim original As New Bitmap("out1.gif")
        Dim result As Bitmap = Shown("PictureBox2")
        Assert.Equal(ImageFormat.Png.Guid, result.RawFormat.Guid)
        Assert.Equal(original.Size, result.Size)
        For y As Integer = 0 To original.Height - 1
            For x As Integer = 0 To original.Width - 1
                ' Black pixels are skipped because Button8 may turn them transparent.
                If Not IsBlack(original.GetPixel(x, y)) Then
                    Assert.Equal(original.GetPixel(x, y).ToArgb(), result.GetPixel(x, y).ToArgb())
                End If
            Next
        Next
    End Sub

    <Fact>
    Public Sub Button3WithoutOut1GifRaisesAndKeepsPictureBox2()
        Click("Button1")
        Dim before As Image = Shown("PictureBox2")
        Assert.ThrowsAny(Of Exception)(Sub() Click("Button3"))
        ' Assert.Same requires the very same Image instance, not just an equal picture, after the
        ' failed click.
        Assert.Same(before, Shown("PictureBox2"))
    End Sub

End Class
