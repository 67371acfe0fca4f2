' Drives a scanner through a THB TWAIN component without a modal dialog and opens a FormShow
' window for each finished image. The constructor builds the component, initializes it, sets
' application info and attaches twenty-four of its events to private handlers. The select-source
' and acquire buttons then call into that same object. During a scan most handlers only write
' their own name to debug output, OnTransferReady and OnTransferStripReady also log image or strip
' details, and OnProcessedDibFinal takes the acquired image and shows it. Errors in the
' constructor, the buttons and OnTransferReady are reported in a message box instead of being
' rethrown.
Partial Public Class FormTwainModeless

    ''' <summary>
    ''' Single TWAIN object shared by the buttons and every handler. If the constructor's Try fails
    ''' before it is assigned, it stays Nothing, and the button clicks then fail into their own
    ''' message boxes.
    ''' </summary>
    Dim imgtwain As THB.THBImageTwain
    ''' <summary>
    ''' Used only to create the THBArrayLong that OnTransferReady passes to ImageInfoGet.
    ''' </summary>
    Dim uf As THB.THBUtilsFactory
    ''' <summary>
    ''' View settings from the constructor, passed to each FormShow opened in OnProcessedDibFinal.
    ''' </summary>
    Dim vs_ As ViewSettings
    ''' <summary>
    ''' Keeps a reference to each FormShow window opened after a scan.
    ''' </summary>
    Dim disposeme_ As ArrayList

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        ' Created outside the Try, so the list exists even when TWAIN setup throws.
        disposeme_ = New ArrayList()
        InitializeComponent()

        Try
            vs_ = vs
            uf = New THB.THBUtilsFactory()
            imgtwain = New THB.THBImageTwain()
            With (imgtwain.InterfaceITHBTwain)
                ' Init runs first, before application info is set and before any handler is
                ' attached.
                .Init()
                .AppInfoSet("5.0", "THBComponentware", "THBImage", "Scanning", THB.thbDTWAIN_Language.thbLANGUAGE_ENGLISH_USA, THB.thbDTWAIN_Country.thbCOUNTRY_USA)
                ' Each handler takes nRet ByRef. None of them in this class assigns it, so the
                ' component gets back whatever value it passed in.
                AddHandler .AcquireCancelled, AddressOf OnAcquireCancelled
                AddHandler .AcquireDone, AddressOf OnAcquireDone
                AddHandler .AcquireFailed, AddressOf OnAcquireFailed
                AddHandler .AcquirePageDone, AddressOf OnAcquirePageDone
                AddHandler .AcquireStarted, AddressOf OnAcquireStarted
                AddHandler .AcquireTerminated, AddressOf OnAcquireTerminated
                AddHandler .FilepageSaveError, AddressOf OnFilepageSaveError
                AddHandler .FilepageSaveOk, AddressOf OnFilepageSaveOk
                AddHandler .FilesaveCancelled, AddressOf OnFilesaveCancelled
                AddHandler .FilesaveError, AddressOf OnFilesaveError
                AddHandler .FilesaveOk, AddressOf OnFilesaveOk
                AddHandler .InvalidImageFormat, AddressOf OnInvalidImageFormat
                AddHandler .PageCancelled, AddressOf OnPageCancelled
                AddHandler .PageContinue, AddressOf OnPageContinue
                AddHandler .PageFailed, AddressOf OnPageFailed
                AddHandler .ProcessedDib, AddressOf OnProcessedDib
                AddHandler .ProcessedDibFinal, AddressOf OnProcessedDibFinal
                AddHandler .TransferDone, AddressOf OnTransferDone
                AddHandler .TransferReady, AddressOf OnTransferReady
                AddHandler .TransferStripDone, AddressOf OnTransferStripDone
                AddHandler .TransferStripReady, AddressOf OnTransferStripReady
                AddHandler .UIClosed, AddressOf OnUIClosed
                AddHandler .UIClosing, AddressOf OnUIClosing
                AddHandler .UIOpened, AddressOf OnUIOpened
            End With
        Catch ex As Exception
            ' A setup failure is only shown. The form is still built and can still be opened, but
            ' without a working TWAIN object.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butSelectSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectSource.Click
        Try
            imgtwain.InterfaceITHBTwain.SelectByType(False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub butAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAcquire.Click
        Try
            With imgtwain.InterfaceITHBTwain
                .MsgNotify = True
                ' These two properties are set on every click, right before AcquireBuffered starts
                ' the scan. The results then come back through the handlers attached in the
                ' constructor.
                .TwainModeModal = False
                ' Requests RGB pixels with no compression. The -1 and both True flags are passed
                ' through unchanged.
                .AcquireBuffered(THB.thbDTWAIN_PixelType.thbPT_RGB, -1, THB.thbDTWAIN_Compression.thbCT_NONE, True, True)
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Like most handlers below, this one only traces that the event fired.
    ''' </summary>
    Private Sub OnAcquireCancelled(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquireCancelled")
    End Sub

    Private Sub OnAcquireDone(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquireDone")
    End Sub

    Private Sub OnAcquireFailed(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquireFailed")
    End Sub

    Private Sub OnAcquirePageDone(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquirePageDone")
    End Sub

    Private Sub OnAcquireStarted(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquireStarted")
    End Sub

    Private Sub OnAcquireTerminated(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquireTerminated")
    End Sub

    Private Sub OnFilepageSaveError(ByRef nRet As Integer)
        Debug.WriteLine("OnFilepageSaveError")
    End Sub

    Private Sub OnFilepageSaveOk(ByRef nRet As Integer)
        Debug.WriteLine("OnFilepageSaveOk")
    End Sub

    Private Sub OnFilesaveCancelled(ByRef nRet As Integer)
        Debug.WriteLine("OnFilesaveCancelled")
    End Sub

    Private Sub OnFilesaveError(ByRef nRet As Integer)
        Debug.WriteLine("OnFilesaveError")
    End Sub
    Private Sub OnFilesaveOk(ByRef nRet As Integer)
        Debug.WriteLine("OnFilesaveOk")
    End Sub
    Private Sub OnInvalidImageFormat(ByRef nRet As Integer)
        Debug.WriteLine("OnInvalidImageFormat")
    End Sub
    Private Sub OnPageCancelled(ByRef nRet As Integer)
        Debug.WriteLine("OnPageCancelled")
    End Sub

    Private Sub OnPageContinue(ByRef nRet As Integer)
        Debug.WriteLine("OnPageContinue")
    End Sub

    Private Sub OnPageFailed(ByRef nRet As Integer)
        Debug.WriteLine("OnPageFailed")
    End Sub

    Private Sub OnProcessedDib(ByRef nRet As Integer)
        Debug.WriteLine("OnProcessedDib")
    End Sub


    ''' <summary>
    ''' Runs once for each final processed image. Each call opens a separate window, so a three-page
    ''' scan gives three FormShow windows.
    ''' </summary>
    Private Sub OnProcessedDibFinal(ByRef nRet As Integer)
        Dim frm As FormShow
        Debug.WriteLine("OnProcessedDibFinal")
        Dim img As THB.THBImageEdit = imgtwain.GetCurrentAcquiredImage()
        frm = New FormShow(vs_)
        ' Added to disposeme_ before the image is assigned and the window shown, so the reference
        ' is kept even if either step throws.
        disposeme_.Add(frm)
        frm.AssignImage(img)
        frm.Show()
    End Sub

    Private Sub OnTransferDone(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferDone")
    End Sub

    Private Sub OnTransferReady(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferReady")
        Try
            Dim pixeltype As THB.thbDTWAIN_PixelType
            Dim compression As THB.thbDTWAIN_Compression
            Dim xres As Double, yres As Double
            Dim bpp As Integer, width As Integer, height As Integer, samples As Integer
            ' A new array is created on every call and filled by ImageInfoGet alongside the other
            ' out values.
            Dim arInfo As THB.THBArrayLong = uf.CreateTHBArrayLong()
            Dim planar As Boolean

            ' All ten arguments are filled ByRef by the component. The local declarations above
            ' only give them somewhere to land.
            imgtwain.InterfaceITHBTwain.ImageInfoGet(xres, yres, width, height, samples, arInfo, bpp, planar, pixeltype, compression)
            Debug.WriteLine("XResolution: " & xres.ToString & " YResolution: " & yres.ToString & " Size: " & width.ToString & "x" & height.ToString & " Samples: " & samples.ToString & " Bpp: " & bpp.ToString & " Planar: " & planar.ToString & " PixelType: " & pixeltype.ToString & " Compression: " & compression.ToString)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub OnTransferStripDone(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferStripDone")
    End Sub
    ''' <summary>
    ''' Logs the geometry of the strip about to be transferred. No Try surrounds this call, unlike
    ''' in OnTransferReady, so an exception from AcquireStripDataGet leaves this handler and goes
    ''' back to the component raising the event.
    ''' </summary>
    Private Sub OnTransferStripReady(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferStripReady")
        Dim comp As Integer
        Dim lngBytesPerRow As Integer, lngBytesWritten As Integer, lngColumns As Integer
        Dim lngRows As Integer, lngXOffset As Integer, lngYOffset As Integer
        imgtwain.InterfaceITHBTwain.AcquireStripDataGet(comp, lngBytesPerRow, lngColumns, lngRows, lngXOffset, lngYOffset, lngBytesWritten)
        Debug.WriteLine("GetAcquireStripData: Compression: " & comp.ToString & " lngBytesPerRow: " & lngBytesPerRow.ToString & " lngColumns: " & lngColumns.ToString & " lngRows: " & lngRows.ToString & " lngXOffset: " & lngXOffset.ToString & " lngYOffset: " & lngYOffset.ToString & " lngBytesWritten: " & lngBytesWritten.ToString)
    End Sub

    ''' <summary>
    ''' The three UI events (opened, closing, closed) are traced only. Nothing in this form depends
    ''' on the scanner's own window.
    ''' </summary>
    Private Sub OnUIClosed(ByRef nRet As Integer)
        Debug.WriteLine("OnUIClosed")
    End Sub

    Private Sub OnUIClosing(ByRef nRet As Integer)
        Debug.WriteLine("OnUIClosing")
    End Sub

    Private Sub OnUIOpened(ByRef nRet As Integer)
        Debug.WriteLine("OnUIOpened")
    End Sub
End Class
