Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' Runs Form1 as the program does, its own timer firing, against the stand-in image server.
Public Class Form1Tests
    ''' <summary>
    ''' Folder the image server answers from for the whole test run; tests drop or delete slot
    ''' images here before showing the form.
    ''' </summary>
    Private Shared ReadOnly served As String = NewFolder()

    Shared Sub New()
        ' Binding port 0 makes the system pick an unused port, which is read and released so the
        ' server can listen on it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, IPEndPoint).Port.ToString()
        probe.Stop()
        ' Background thread, so the server's endless loop does not keep the test process alive
        ' after the tests finish.
        Dim server As New Thread(Sub() Global.RadarImageServer.RadarImageServer.Main({port, served}))
        server.IsBackground = True
        server.Start()
        ' Every web request that uses the default proxy now goes to the local server, which picks
        ' its answer from the last path segment alone.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
    End Sub

    <Fact>
    Public Sub WindowOpensWithPlaceholderAndNetworkState()
        Using form As New Form1()
            form.Show()
            Application.DoEvents()
            Assert.Equal("Radar Now-Cast Downloader", form.Text)
            Assert.Equal(New Size(450, 247), form.BackgroundImage.Size)
            Assert.Equal("Internet Connection Condition: Connect", Status(form, "ICCondition"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadsAndShowsTheSlotImage()
        ' Names follow the slot start, so a slot starting at 09:35 gives a name ending
        ' 0935-00.png.
        Dim name As String = WaitForSlotWindow().ToString("yyyyMMddHHmm") & "-00.png"
        SavePng(Path.Combine(served, name), 3, 2)
        Dim current As String = NewCurrentDirectory()
        Dim shown As New Form1()
        ' Kept to show the form disposes the old image: reading Width of a disposed Image throws
        ' ArgumentException.
        Dim placeholder As Image = shown.BackgroundImage
        Using form As Form1 = ShowUntilTick(shown)
            Assert.True(File.Exists(Path.Combine(current, name)))
            Assert.Equal(New Size(3, 2), form.BackgroundImage.Size)
            Assert.Throws(Of ArgumentException)(Function() placeholder.Width)
            Assert.Equal("ダウンロードしました。", Status(form, "ErrorInfo"))
            Assert.StartsWith("Next download clock:", Status(form, "NextDwload"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingImageReportsError()
        Dim name As String = WaitForSlotWindow().ToString("yyyyMMddHHmm") & "-00.png"
        ' Removing the file makes the server answer 404 for this slot.
        File.Delete(Path.Combine(served, name))
        Dim current As String = NewCurrentDirectory()
        Using form As Form1 = ShowUntilTick(New Form1())
            Assert.Equal("何らかのエラーが発生しました。orz", Status(form, "ErrorInfo"))
            Assert.False(File.Exists(Path.Combine(current, name)))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingFileIsNotFetchedAgain()
        Dim slot As DateTime = WaitForSlotWindow()
        Dim name As String = slot.ToString("yyyyMMddHHmm") & "-00.png"
        SavePng(Path.Combine(served, name), 3, 2)
        ' The local copy is 5x5 and the served one 3x2, so unchanged bytes mean the form did not
        ' fetch again.
        SavePng(Path.Combine(NewCurrentDirectory(), name), 5, 5)
        ' The relative name resolves against the fresh current directory just set.
        Dim before As Byte() = File.ReadAllBytes(name)
        Using form As Form1 = ShowUntilTick(New Form1())
            Assert.Equal(before, File.ReadAllBytes(name))
            Assert.Equal("Error info.", Status(form, "ErrorInfo"))
            Dim text As String = Status(form, "NextDwload")
            ' The prefix "Next download clock:" is 20 characters, so the clock text lies between
            ' it and "   Last:".
            Dim nextClock As DateTime = DateTime.Parse(text.Substring(20, text.IndexOf("   Last:") - 20))
            Assert.InRange(nextClock, slot.AddSeconds(385), slot.AddSeconds(394))
        End Using
    End Sub

    Private Shared Function Status(form As Form, name As String) As String
        ' The status strip and its items are found by their control names.
        Return CType(form.Controls("StatusStrip"), StatusStrip).Items(name).Text
    End Function

    ' Waits until the slot is old enough to be downloaded and the next slot is not near, then
    ' returns the slot's start.
    Private Shared Function WaitForSlotWindow() As DateTime
        Do
            Dim now As DateTime = DateTime.Now
            ' Floors to the last five-minute boundary: at 09:37:40 TotalMinutes is 577.67, 577.67
            ' / 5 floors to 115, times 5 is 575, so 09:35.
            Dim slot As DateTime = now.Date.AddMinutes(Math.Floor(now.TimeOfDay.TotalMinutes / 5) * 5)
            ' Between 96 and 280 seconds past the slot start the slot's image is expected, and the
            ' next boundary is at least 20 seconds off.
            If (now - slot).TotalSeconds >= 96 AndAlso (now - slot).TotalSeconds <= 280 Then Return slot
            Thread.Sleep(1000)
        Loop
    End Function

    Private Shared Function ShowUntilTick(form As Form1) As Form1
        form.Show()
        Dim deadline As DateTime = DateTime.Now.AddSeconds(15)
        ' Pumps messages so the form's timer can tick on this thread; stops once the tick writes
        ' the next clock, or after 15 seconds.
        Do While Not Status(form, "NextDwload").StartsWith("Next download clock:") AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return form
    End Function

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Private Shared Function NewCurrentDirectory() As String
        Dim folder As String = NewFolder()
        ' The form saves downloads relative to the current directory, so each test gets an empty
        ' one.
        Directory.SetCurrentDirectory(folder)
        Return folder
    End Function

    Private Shared Sub SavePng(filePath As String, width As Integer, height As Integer)
        Using image As New Bitmap(width, height)
            image.Save(filePath, ImageFormat.Png)
        End Using
    End Sub
End Class
