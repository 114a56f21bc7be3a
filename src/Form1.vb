' Each timer tick checks for a network connection and downloads one PNG radar image, named from
' the current local time rounded down to five minutes, from a fixed remote folder into the working
' directory. It downloads only if that file is not already there and the slot time plus a random
' 85 to 94 seconds has passed. A successful download becomes the form's background, and the
' previous image is disposed. Labels show the connection state, the result and the next download
' time. The load handler only sets the connection label.
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation

Public Class Form1
    Private Sub clockCheckTimer_Tick(sender As System.Object, e As System.EventArgs) Handles clockCheckTimer.Tick
        'ネットワークへの状態をチェックし、接続されていたならレーダー画像を取得
        Dim time As DateTime = DateTime.Now
        Dim r As Random = New Random()
        Dim wc As WebClient = New WebClient()
        Dim remoteUrl, fileName, localPath, yearString, monthString, dayString, hourString, minuteString As String
        remoteUrl = "http://www.jma.go.jp/jp/radnowc/imgs/radar/214/"
        If NetworkInterface.GetIsNetworkAvailable Then
            ICCondition.Text = "Internet Connection Condition: Connect"
            ' "/" gives a Double here, so Floor rounds down to a multiple of five: minute 37 gives
            ' 7.4, then 7, then 35.
            Dim minute As Integer = CInt(Math.Floor(time.Minute / 5) * 5)
            'make URL
            yearString = time.Year.ToString("d4")
            monthString = time.Month.ToString("d2")
            dayString = time.Day.ToString("d2")
            hourString = time.Hour.ToString("d2")
            minuteString = minute.ToString("d2")
            ' Hour 09 and rounded minute 05 make the name end in "0905-00.png".
            fileName = yearString & monthString & dayString & hourString & minuteString & "-00.png"
            localPath = Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & fileName
            time = New DateTime(time.Year, time.Month, time.Day, time.Hour, minute, 0)
            ' Next excludes its upper bound, so the offset is 85 to 94 seconds past the
            ' five-minute slot.
            time = time.AddSeconds(r.Next(85, 95))
            If (Not File.Exists(localPath)) Then
                'check time diff. and if diff is minus, download data.
                If time < DateTime.Now Then
                    remoteUrl = remoteUrl & fileName
                    Try
                        wc.DownloadFile(remoteUrl, localPath)
                        'Set BackgroundImage, then release the previous one and its file
                        Dim previousImage As Image = BackgroundImage
                        ' Image.FromFile keeps its file open until the image is disposed.
                        BackgroundImage = Image.FromFile(localPath)
                        previousImage.Dispose()
                        ErrorInfo.Text = "ダウンロードしました。"
                        ' 最後のダウンロード（ダウンロードしようとした）時間+300sec(5min)
                        time = time.AddSeconds(300)
                    Catch ex As Exception
                        'Fail download
                        ErrorInfo.Text = "何らかのエラーが発生しました。orz"
                    End Try
                End If
            Else
                ' 最後のダウンロード（ダウンロードしようとした）時間+300sec(5min)
                time = time.AddSeconds(300)
            End If
            NextDwload.Text = "Next download clock:" & time.ToString()
            ' A negative value means the shown time is still in the future.
            NextDwload.Text &= "   Last:" & CInt(DateTime.Now.Subtract(time).TotalSeconds).ToString() & "[s]"
        Else
            'no network connection
            ICCondition.Text = "Internet Connection Condition: Disconnect"
        End If
        ' Each tick creates a new client and disposes it, whether or not it downloaded anything.
        wc.Dispose()
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If NetworkInterface.GetIsNetworkAvailable Then
            ICCondition.Text = "Internet Connection Condition: Connect"
        Else
            ICCondition.Text = "Internet Connection Condition: Disconnect"
        End If
    End Sub
End Class
