Imports NAudio.Wave

''' <summary>
''' Menu → Radio Stream (Form2), against the stand-in station.
''' </summary>
Public Class RadioTests

    <Fact>
    Public Sub PlaysAStationLiveUntilStop()
        Dim station As Net.Sockets.TcpListener = Servers.Start("radio", Copy("v1.mp3"), 0)
        Run(Sub()
                Player().RadioStreamToolStripMenuItem.PerformClick()
                Dim radio As Form2 = Application.OpenForms.OfType(Of Form2).Single()
                ' The URL comes from the listener's LocalEndpoint, so the test reaches whatever
                ' address and port it was bound to.
                radio.TextBox1.Text = "http://" & station.LocalEndpoint.ToString() & "/"
                radio.Button1.PerformClick()
                ' Field reads this private field by reflection, walking up base types until it
                ' finds one that declares it.
                Dim device As WaveOutEvent = Field(Of WaveOutEvent)(radio, "waveOutDevice")
                ' The station sends the 1.5 s file again and again, and more than one pass is heard.
                Using reader As New Mp3FileReader(Copy("v1.mp3"))
                    ' Mp3FileReader.Length is one pass's decoded PCM byte count, so a play
                    ' position past it proves looping; WaitUntil fails after six seconds.
                    WaitUntil(Function() device.GetPosition() > reader.Length)
                End Using
                radio.Button2.PerformClick()
                Assert.Equal(PlaybackState.Stopped, device.PlaybackState)
                ' Pumping 0.2 s first lets pending callbacks settle, then the position must stay
                ' still for 0.3 s more.
                Pump(0.2)
                Dim stoppedAt As Long = device.GetPosition()
                Pump(0.3)
                Assert.Equal(stoppedAt, device.GetPosition())
            End Sub)
        station.Stop()
    End Sub

    <Fact>
    Public Sub AUrlThatCantBePlayedGivesAMessage()
        ' This update endpoint answers HTTP, but its body holds no MP3 frames.
        Dim notAStation As Net.Sockets.TcpListener = Servers.Start("update", "102", 0)
        Run(Sub()
                Player().RadioStreamToolStripMenuItem.PerformClick()
                Dim radio As Form2 = Application.OpenForms.OfType(Of Form2).Single()
                ' Nothing listening, then an answer that holds no MP3 frames.
                For Each url As String In {"http://127.0.0.1:1/", "http://" & notAStation.LocalEndpoint.ToString() & "/"}
                    radio.TextBox1.Text = url
                    ' Exactly one message box is expected, answered OK.
                    Assert.Equal({"Impossible to play this radio stream, please check its URL!"}, Answer(DialogResult.OK, Sub() radio.Button1.PerformClick()))
                    ' A failed attempt must leave no output device behind.
                    Assert.Null(Field(Of Object)(radio, "waveOutDevice"))
                Next
            End Sub)
        notAStation.Stop()
    End Sub

End Class
