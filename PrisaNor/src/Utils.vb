''' <summary>
''' Shared helpers for the demo forms: locating the application and picture folders, reading and
''' writing whole text files, packing colours into the integer form the THB styles take, driving a
''' progress bar on a view, painting an image onto a panel and turning screen positions into text.
''' ApplyGlobalSettingsToTHBView is called on a view before form-specific setup, and
''' AssignTHBVectorSettings after a vector is filled. DoProgressOpen sets up the bar that DoProgress
''' moves and DoProgressClose hides.
''' </summary>
Public Class Utils
    Public Shared Function GetApplicationPath() As String
        Dim lAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' Directory of the executing assembly with a trailing backslash, so file names can be
        ' appended directly; GetApplicationDir returns the same value.
        Return System.IO.Path.GetDirectoryName(lAssembly.Location) + "\"
    End Function

    Public Shared Function GetApplicationDir() As String
        Dim lAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Return System.IO.Path.GetDirectoryName(lAssembly.Location) + "\"
    End Function

    Public Shared Function GetPictureDir() As String
        Dim lPicDir As String
        ' Looks two levels up for Demos\Pics first; the fallback ..\..\Pics\ is returned without
        ' checking that it exists.
        lPicDir = GetApplicationDir() + "..\..\Demos\Pics\"
        If (System.IO.Directory.Exists(lPicDir)) Then
            Return lPicDir
        End If
        Return GetApplicationDir() + "..\..\Pics\"
    End Function

    Public Shared Sub SaveToFile(ByVal fileName As String, ByVal Text As String, ByVal overwrite As Boolean)
        Dim FileStream As System.IO.FileStream
        ' Create truncates an existing file; CreateNew throws IOException if the file exists, so
        ' with overwrite False nothing is replaced.
        If overwrite Then
            FileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Create)
        Else
            FileStream = New System.IO.FileStream(fileName, System.IO.FileMode.CreateNew)
        End If
        ' The stream is opened before the Try, so a failed open leaves nothing to close; once
        ' open, Finally closes it even if writing throws.
        Try
            Dim sw As New System.IO.StreamWriter(FileStream)
            sw.Write(Text)
            sw.Close()
        Finally
            FileStream.Close()
        End Try
    End Sub

    Public Shared Function LoadFile(ByVal fileName As String) As String
        Dim FileStream As New System.IO.FileStream(fileName, System.IO.FileMode.Open)
        Dim sr As System.IO.StreamReader
        Dim Text As String
        Try
            sr = New System.IO.StreamReader(FileStream)
            ' Reads the whole file into one string; FileMode.Open throws if the file is missing.
            Text = sr.ReadToEnd()
            sr.Close()
        Finally
            FileStream.Close()
        End Try
        Return Text
    End Function

    Shared Sub DoProgress(ByVal view As THB.THBView, ByVal dPosition As Double)
        Using lUserInterface As THB.THBViewUserInterface = view.UserInterface
            Using lProgressBar As THB.THBProgressBar = lUserInterface.ProgressBarControl
                ' dPosition is a fraction scaled to the 0 to 100 range set in DoProgressOpen; CInt
                ' rounds half to even, e.g. 0.375 gives 37.5 and then 38.
                lProgressBar.Position = CInt(dPosition * 100)
            End Using
        End Using
    End Sub

    Shared Sub DoProgressOpen(ByVal view As THB.THBView)
        Dim lCtrl As THB.THBControl
        With view.UserInterface
            lCtrl = view.Style.ProgressBar.InterfaceITHBControl
            lCtrl.Width = 200
            lCtrl.Background.Gradient = True
            lCtrl.Background.GradientColorsSet(ToTHBColor(System.Drawing.Color.White), ToTHBColor(System.Drawing.Color.White), ToTHBColor(System.Drawing.Color.Beige), ToTHBColor(System.Drawing.Color.Beige))
            .Recreate()

            With .ProgressBarControl
                .Min = 0
                .Max = 100
            End With
            .ProgressBar = True
            .ProgressBarControl.InterfaceITHBControl.Visible = True
        End With
    End Sub

    Shared Sub DoProgressClose(ByVal view As THB.THBView)
        view.UserInterface.ProgressBarControl.InterfaceITHBControl.Visible = False
    End Sub

    Public Shared Function ToTHBColor(ByVal col As System.Drawing.Color) As Integer
        ' Packs red into the low byte, then green, blue and alpha, e.g. Color.White with all four
        ' at 255 gives &HFFFFFFFF, which is -1 as an Integer.
        Return (CInt(col.A) << 24) + col.R + (CInt(col.G) << 8) + (CInt(col.B) << 16)
    End Function

    Public Shared Function ToTHBColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        ' Alpha is always 255; r, g and b are not masked, so values outside 0 to 255 spill into
        ' neighbouring channels.
        Return &HFF000000 + r + (g << 8) + (b << 16)
    End Function

    Public Shared Function RGB(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        ' Same result as ToTHBColor(r, g, b), e.g. RGB(0, 0, 255) gives &HFFFF0000 with blue in
        ' bits 16 to 23.
        Return &HFF000000 + r + (g << 8) + (b << 16)
    End Function

    Shared Sub DrawToPanel(ByVal pan As System.Windows.Forms.Panel, ByVal ieImage As THB.THBImageEdit)
        Using lGraphics As Drawing.Graphics = Drawing.Graphics.FromHwnd(pan.Handle)
            Try
                ' The device context is released in Finally even when drawing throws; that
                ' exception is then caught here and not passed to the caller.
                Dim lHdc As IntPtr = lGraphics.GetHdc()
                Try
                    With pan.ClientRectangle
                        ' Draws the image centred and stretched in both directions to fill the
                        ' panel's client rectangle.
                        ieImage.DrawPicAligned(lHdc.ToInt64, THB.thbGraphicsUnit.thbUnitPixel, _
                            .Left, .Top, .Right, .Bottom, True, THB.thbPosition.PICPOS_CC, THB.thbStretch.STRETCH_BOTH)
                    End With
                Finally
                    lGraphics.ReleaseHdc(lHdc)
                End Try
            Catch ex As Exception
            End Try
        End Using
    End Sub

    Shared Function MousePosToString(ByVal view As THB.THBView, ByVal x As Integer, ByVal y As Integer) As String
        Dim lFac As THB.THBUtilsFactory = New THB.THBUtilsFactory()
        Dim lRet As String

        lRet = "ScreenPos: " + x.ToString + "/" + y.ToString
        Dim lScreen As THB.THBSize
        Dim lWorld As THB.THBSized

        lScreen = lFac.CreateTHBSize(x, y)
        ' Converts the screen pixel to world coordinates through the view's canvas, giving text
        ' such as "ScreenPos: 10/20 WorldPos: " followed by both world values.
        lWorld = view.Cnv.ScreenPosToWorldPosSi(lScreen)
        Return lRet + " WorldPos: " + String.Format("{0:G}/{1:G}", lWorld.CX, lWorld.CY)

    End Function

    Shared Sub ApplyGlobalSettingsToTHBView(ByVal view As THB.THBView, ByVal vs As ViewSettings)
        Dim lImageStd As THB.THBImageStandardFactory
        lImageStd = New THB.THBImageStandardFactory()

        ' Each view logs to Log.txt next to the executable.
        view.LogFile = GetApplicationDir() + "Log.txt"

        Dim lImageList As THB.THBImageList
        lImageList = lImageStd.CreateTHBImageList(16, 16)
        lImageList.LoadFromFile(GetPictureDir() + "EasyFrameSkin.png", THB.thbImgFormat.PNG)
        lImageList.LoadCustomSizeMapFromFile(GetPictureDir() + "EasyFrameSkinMap.txt")
        view.UserInterface.SkinImageList = lImageList

        Dim lCtrl As THB.THBControl = view.Style.ScrollBar.InterfaceITHBControl
        lCtrl.Background.Color = RGB(255, 255, 255)
        lCtrl.Background.ColorOn = True
        ' Recreate applies the new skin and scrollbar background; the providers from vs are set
        ' afterwards.
        view.UserInterface.Recreate()

        If (vs.UseDirectX) Then
            view.Options.HardwareProvider = THB.thbHardwareProvider.thbDirectX
        Else
            view.Options.HardwareProvider = THB.thbHardwareProvider.thbGDI
        End If

        If (vs.UseGdiPlus) Then
            view.Options.DrawingProvider = THB.thbDrawingProvider.thbGDIP
        Else
            view.Options.DrawingProvider = THB.thbDrawingProvider.thbAPI
        End If

    End Sub

    Shared Sub AssignTHBVectorSettings(ByVal view As THB.THBView, ByVal vec As THB.THBVector)
        ' Layers are sealed in every case; the render type depends on the view's hardware
        ' provider, so ApplyGlobalSettingsToTHBView must have run on the view first.
        vec.Layers.Sealed = True
        If (view.Options.HardwareProvider = THB.thbHardwareProvider.thbDirectX) Then
            vec.Layers.DirectXRenderType = THB.thbDirectXRenderType.thbStateBlocks
        End If
    End Sub

End Class
