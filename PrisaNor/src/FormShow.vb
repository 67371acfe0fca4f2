' A window that hosts a THB view control, built either for showing one image or for loading a
' whole project file. The settings constructor applies shared view settings and turns on
' scrolling, the popup menu and the preview scroll window. The project constructor maximizes the
' form, installs the image and vector factories, adds capture and save entries, then loads the
' project. AssignImage swaps in a single image layer, and each activation fits the zoom to the
' window.
Imports THB

Public Class FormShow

	Public Sub New(ByVal vs As ViewSettings)
		MyBase.New()
		InitializeComponent()
           Utils.ApplyGlobalSettingsToTHBView(ThbView1, vs)
           ' These are set after the global settings are applied, so they override any values
           ' those settings gave for the same properties.
           ThbView1.Scroll.Enabled = True
           ThbView1.Scroll.ViewAreaPosition = thbPosition.PICPOS_CD
           ThbView1.PopupMenu.Enabled = True
           ThbView1.PreviewScrollWindow.Enabled = True
	End Sub

       Public Sub New(ByVal projectfile As String, ByVal thbviewlogfile As String)
           MyBase.New()
           InitializeComponent()

           WindowState = FormWindowState.Maximized

           Try
               ThbView1.THBImageFactory = New THBImageFactory
               ThbView1.THBVectorFactory = New THBVectorFactory
               ThbView1.THBGeoImageFactory = New THBGeoImageFactory
               ThbView1.THBGeoVectorFactory = New THBGeoVectorFactory
               ' An empty log file name leaves the view's log file unset.
               If thbviewlogfile <> "" Then
                   ThbView1.LogFile = thbviewlogfile
               End If
               ThbView1.PopupMenu.AddMenu("", thbViewMenuEntry.thbMenuCapture)
               ThbView1.PopupMenu.AddMenu("", thbViewMenuEntry.thbMenuWebCapture)
               ThbView1.UserInterface.AddButton(thbViewButton.thbCapture, thbControlAlign.thbAlignRightTop)
               ThbView1.UserInterface.AddButton(thbViewButton.thbSaveAs, thbControlAlign.thbAlignRightTop)
               ' Called after both AddButton calls so the rebuilt interface includes the new
               ' buttons.
               ThbView1.UserInterface.Recreate()
               Dim wf As New THB.THBWebRequestFactory
               Dim wr As THB.THBWebRequest = wf.CreateTHBWebRequest

               ' The Finally disposes the request even when LoadProject throws; the view keeps a
               ' request of its own.
               Try
                   ThbView1.THBWebRequest = wf.CreateTHBWebRequest
                   ThbView1.LoadProject(projectfile, wr)
               Finally
                   wr.Dispose()
               End Try

           Catch ex As Exception
               ' Any failure in setup or loading is only reported here, so the form is still
               ' constructed, possibly with nothing loaded.
               MessageBox.Show(ex.Message)
           End Try
       End Sub

       Public Sub AssignImage(ByVal ie As THBImageEdit)
           Dim vl As THBViewLayer = ie.InterfaceITHBViewLayer
           vl.Name = "Image"
           ' ClearAndAdd drops any earlier layers, so repeated calls show only the latest image.
           ThbView1.Layers.ClearAndAdd(vl)
       End Sub

       Private Sub FormShow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
           ' This runs on every activation, so switching back to the window resets any zoom the
           ' user applied.
           ThbView1.Zoom.Fit()
       End Sub
   End Class
