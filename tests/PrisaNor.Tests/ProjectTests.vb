Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports THB

''' <summary>
''' Tests of opening project files and the tile viewer, including the messages shown when loading
''' fails.
''' </summary>
Public Class ProjectTests

    <Fact>
    Public Sub LauncherEntriesOpenViewersWithTheProjectLayers()
        Ui.Run(Sub()
                   ' Vancouver: two pictures, each over its world rectangle.
                   Dim f = OpenEntry(0)
                   Dim layers = f.ThbView1.Layers
                   Assert.Equal({"Vancouver West", "Vancouver East"}, Names(layers))
                   Dim world = layers.GetByIndex(1).WorldCoordinates
                   ' The rectangle's top, 49.35, lies above its bottom, 49.15, so world y grows
                   ' upward.
                   Assert.Equal({-123.1, 49.35, -122.9, 49.15}, {world.Left, world.Top, world.Right, world.Bottom})
                   Assert.Equal(200, CType(layers.GetByIndex(1).InterfaceITHBObject, THBImageEdit).Width)
                   f.Close()
                   ' World data: a picture under two shapefiles drawn with their styles.
                   f = OpenEntry(5)
                   layers = f.ThbView1.Layers
                   Assert.Equal({"World", "Political", "Populated Places"}, Names(layers))
                   Dim places = CType(layers.GetByIndex(2).InterfaceITHBObject, THBVector)
                   ' The first vector layer of the places shapefile holds at least one object.
                   Assert.True(places.Layers.GetAtIndex(0).Count > 0)
                   ' Comparing with Utils.RGB keeps the expected value in the same packing as the
                   ' style's colour.
                   Assert.Equal(Utils.RGB(255, 120, 100), places.DefaultStyles.PointStyle.BackgroundColor)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub MissingPictureShowsTheLoadError()
        Ui.Run(Sub()
                   Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
                   Dim file = Path.Combine(dir, "gone.thbvp")
                   ' A minimal project: a provider line, then a picture line naming a file that
                   ' does not exist.
                   IO.File.WriteAllText(file, "provider;GDI" & vbLf & "picture;Gone;missing.png;0;10;10;0" & vbLf)
                   Dim f As FormShow = Nothing
                   Dim messages = Ui.CaptureMessages(Sub() f = New FormShow(file, ""))
                   Assert.Single(messages)
                   ' The single message names the failing line and the missing file, while the
                   ' form is still built with no layers.
                   Assert.Contains("line 2", messages(0))
                   Assert.Contains("missing.png", messages(0))
                   Assert.Equal(0, f.ThbView1.Layers.Size)
                   f.Close()
                   Directory.Delete(dir, True)
               End Sub)
    End Sub

    <Fact>
    Public Sub GeoTilesLoadsProjectSkinAndWatermarkFromTileServer()
        Dim server = StartTileServer()
        Dim proxy = WebRequest.DefaultWebProxy
        Try
            ' All default web requests go through the stub server, which answers the addresses the
            ' form asks for.
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", server.Item2)
            Ui.Run(Sub()
                       Dim f As FormGeoTiles = Nothing
                       Dim messages = Ui.CaptureMessages(Sub() f = New FormGeoTiles(New ViewSettings(False, True)))
                       Assert.Empty(messages)
                       f.Show()
                       Ui.Pump()
                       Dim view = f.ThbView1
                       Assert.Equal(1, view.Layers.Size)
                       Assert.Equal("World Relief", view.Layers.GetByIndex(0).Name)
                       Assert.Equal(-180.0, view.Layers.GetByIndex(0).WorldCoordinates.Left)
                       Assert.NotNull(view.UserInterface.SkinImageList)
                       Assert.Equal(120, view.Style.MainPanel.Background.RefPic.Width)
                       f.Close()
                   End Sub)
        Finally
            ' Restoring the proxy and stopping the server in Finally keeps a failed assert from
            ' leaking them into other tests.
            WebRequest.DefaultWebProxy = proxy
            server.Item1.Kill()
            server.Item1.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GeoTilesWithoutServerShowsDownloadErrorAndOpens()
        Dim proxy = WebRequest.DefaultWebProxy
        Try
            ' A port with nothing listening makes every download fail.
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", FreePort())
            Ui.Run(Sub()
                       Dim f As FormGeoTiles = Nothing
                       Dim messages = Ui.CaptureMessages(Sub() f = New FormGeoTiles(New ViewSettings(False, True)))
                       Assert.Single(messages)
                       ' The one message names the skin picture that could not be downloaded.
                       Assert.Contains("http://webdemo.tileviewer.example/img/kopframeskin.png", messages(0))
                       f.Show()
                       Ui.Pump()
                       ' The form still opens and shows, with no layers.
                       Assert.True(f.Visible)
                       Assert.Equal(0, f.ThbView1.Layers.Size)
                       f.Close()
                   End Sub)
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    Private Shared Function Names(ByVal layers As THBViewLayers) As String()
        Return Enumerable.Range(0, layers.Size).Select(Function(i) layers.GetByIndex(i).Name).ToArray()
    End Function

    ''' <summary>Opens the launcher's project entry as the launcher does; returns the viewer.</summary>
    Private Shared Function OpenEntry(ByVal index As Integer) As FormShow
        Dim entry As String
        Using main As New PrisaNor.FormMain()
            ' The entry text comes from a launcher instance, so the test follows the launcher's
            ' own list. That instance is disposed right away.
            entry = CStr(main.lbProjectFiles.Items(index))
        End Using
        Dim f As FormShow = Nothing
        Dim messages = Ui.CaptureMessages(Sub() f = New FormShow(Utils.GetPictureDir + entry, Utils.GetApplicationDir + "Log.txt"))
        Assert.Empty(messages)
        f.Show()
        Ui.Pump()
        Return f
    End Function

    ''' <summary>Starts stubs/tileserver on a free port; returns the process and its port.</summary>
    Private Shared Function StartTileServer() As Tuple(Of Process, Integer)
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test output folder until it reaches a folder that holds
        ' stubs/tileserver.
        Do Until Directory.Exists(Path.Combine(dir, "stubs", "tileserver"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim info As New ProcessStartInfo("python3", "tileserver.py 0") With {
            .WorkingDirectory = Path.Combine(dir, "stubs", "tileserver"), .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim p = Process.Start(info)
        ' The server's first output line is parsed as the port it listens on.
        Return Tuple.Create(p, Integer.Parse(p.StandardOutput.ReadLine()))
    End Function

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system choose a free port. Stopping the listener then leaves that port
        ' with nothing listening.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

End Class
