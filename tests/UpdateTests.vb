''' <summary>
''' Menu → Check For Updates, against the stand-in update server, reached as a proxy.
''' </summary>
Public Class UpdateTests

    <Fact>
    Public Sub ComparesTheServersVersionWithItsOwnAsNumbers()
        Dim newer As Net.Sockets.TcpListener = Servers.Start("update", "1000", 0)
        Dim same As Net.Sockets.TcpListener = Servers.Start("update", "102", 0)
        Dim systemProxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Try
            Run(Sub()
                    Dim window As Form1 = Player()
                    Dim check As Func(Of String, String) = Function(proxy)
                                                               Net.WebRequest.DefaultWebProxy = New Net.WebProxy(proxy)
                                                               Return Answer(DialogResult.No, Sub() window.CheckForUpdatesToolStripMenuItem.PerformClick()).Single()
                                                           End Function
                    Assert.Equal("A update has been found, do you want to go on the Player page to download it ?", check("http://" & newer.LocalEndpoint.ToString()))
                    ' The server's "102" ends with a line break. Asked again and again through the same
                    ' proxy, each check lets its connection go.
                    For Each time As Integer In {1, 2, 3}
                        Assert.Equal("This is the lastest version of Delta Player", check("http://" & same.LocalEndpoint.ToString()))
                    Next
                    Assert.Equal("Impossible to check for updates, please check your internet connection!", check("http://127.0.0.1:1"))
                End Sub)
        Finally
            Net.WebRequest.DefaultWebProxy = systemProxy
            newer.Stop()
            same.Stop()
        End Try
    End Sub

End Class
