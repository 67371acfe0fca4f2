' A Windows form that drives TWAIN scanning through the THB twain wrapper. The constructor
' initializes the twain instance, sets application info, turns on notifications and attaches 23
' twain events to handlers on this form. The button handlers list or select sources, run native,
' buffered or file acquisitions, show the source UI, or open a capabilities dialog. After a native
' or buffered acquisition, ShowAllAcquiredImages opens one FormShow per stored page, and
' OnAcquirePageDone can do the same page by page when bShowImageImmediately is True.
' SaveAllAcquiredImages collects every stored page into one array and writes a multipage file,
' while most event handlers only log to debug output.
Option Explicit On
Option Strict On

Public Class FormTwain

    ''' <summary>
    ''' vs is kept in vs_ and handed to each FormShow this form opens. If any setup step throws, the
    ''' message is shown and construction still completes, so fields after the failing step keep
    ''' their defaults.
    ''' </summary>
    Public Sub New( ByVal vs As ViewSettings)
        MyBase.new()
        InitializeComponent()
        Try
            vs_ = vs

            uf = New THB.THBUtilsFactory()
            imgtwain = New THB.THBImageTwain()
            Dim twain As THB.THBTwain
            ' The events below are attached to the object returned here, while the button handlers
            ' fetch InterfaceITHBTwain from imgtwain again on each click.
            twain = imgtwain.InterfaceITHBTwain

            ' We need to initialize our twain instance with Init
            twain.Init()

            ' If we forget to call AppInfoSet, Init will call it with default values where "productname" and
            ' the default language of the host app is used.
            twain.AppInfoSet("5.0", "THBComponentware", "THBImage", "Scanning", THB.thbDTWAIN_Language.thbLANGUAGE_ENGLISH_USA, THB.thbDTWAIN_Country.thbCOUNTRY_USA)

            ' Get informed about transfer progress and status. But note, that you can miss a few messages
            ' because the message system can be overrun by too many messages by the twain sources in a short time.
            ' See MsgNotifyGet/Set which is normally okay for test scenario but NOT for commercial use.
            twain.MsgNotify = True

            ' Handlers are attached only here, once per form instance; each handler receives nRet
            ' by reference.
            AddHandler twain.AcquireCancelled, New THB.THBTwain.AcquireCancelledHandler(AddressOf OnAcquireCancelled)
            AddHandler twain.AcquireDone, New THB.THBTwain.AcquireDoneHandler(AddressOf OnAcquireDone)
            AddHandler twain.AcquireFailed, New THB.THBTwain.AcquireFailedHandler(AddressOf OnAcquireFailed)
            AddHandler twain.AcquirePageDone, New THB.THBTwain.AcquirePageDoneHandler(AddressOf OnAcquirePageDone)
            AddHandler twain.AcquireStarted, New THB.THBTwain.AcquireStartedHandler(AddressOf OnAcquireStarted)
            AddHandler twain.AcquireTerminated, New THB.THBTwain.AcquireTerminatedHandler(AddressOf OnAcquireTerminated)
            AddHandler twain.FilepageSaveError, New THB.THBTwain.FilepageSaveErrorHandler(AddressOf OnFilepageSaveError)
            AddHandler twain.FilepageSaveOk, New THB.THBTwain.FilepageSaveOkHandler(AddressOf OnFilepageSaveOk)
            AddHandler twain.FilesaveCancelled, New THB.THBTwain.FilesaveCancelledHandler(AddressOf OnFilesaveCancelled)
            AddHandler twain.FilesaveError, New THB.THBTwain.FilesaveErrorHandler(AddressOf OnFilesaveError)
            AddHandler twain.FilesaveOk, New THB.THBTwain.FilesaveOkHandler(AddressOf OnFilesaveOk)
            AddHandler twain.InvalidImageFormat, New THB.THBTwain.InvalidImageFormatHandler(AddressOf OnInvalidImageFormat)
            AddHandler twain.PageCancelled, New THB.THBTwain.PageCancelledHandler(AddressOf OnPageCancelled)
            AddHandler twain.PageContinue, New THB.THBTwain.PageContinueHandler(AddressOf OnPageContinue)
            AddHandler twain.PageFailed, New THB.THBTwain.PageFailedHandler(AddressOf OnPageFailed)
            AddHandler twain.ProcessedDib, New THB.THBTwain.ProcessedDibHandler(AddressOf OnProcessedDib)
            AddHandler twain.TransferDone, New THB.THBTwain.TransferDoneHandler(AddressOf OnTransferDone)
            AddHandler twain.TransferReady, New THB.THBTwain.TransferReadyHandler(AddressOf OnTransferReady)
            AddHandler twain.TransferStripDone, New THB.THBTwain.TransferStripDoneHandler(AddressOf OnTransferStripDone)
            AddHandler twain.TransferStripReady, New THB.THBTwain.TransferStripReadyHandler(AddressOf OnTransferStripReady)
            AddHandler twain.UIClosed, New THB.THBTwain.UIClosedHandler(AddressOf OnUIClosed)
            AddHandler twain.UIClosing, New THB.THBTwain.UIClosingHandler(AddressOf OnUIClosing)
            AddHandler twain.UIOpened, New THB.THBTwain.UIOpenedHandler(AddressOf OnUIOpened)

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Holds the twain session and the acquired images; all acquisitions, image lookups and the
    ''' queries in the event handlers go through it.
    ''' </summary>
    Private imgtwain As THB.THBImageTwain = Nothing
    ''' <summary>
    ''' When True, OnAcquirePageDone opens a viewer for each page as it finishes; the native,
    ''' buffered and file acquire buttons set it False before acquiring.
    ''' </summary>
    Private bShowImageImmediately As Boolean = False
    ''' <summary>
    ''' Used by OnTransferReady to create the long array that ImageInfoGet fills.
    ''' </summary>
    Private uf As THB.THBUtilsFactory
    Private vs_ As ViewSettings
    ''' <summary>
    ''' Holds each FormShow opened by this form, so the viewers stay referenced after the local
    ''' variables that created them go out of scope.
    ''' </summary>
    Private disposeme_ As System.Collections.ArrayList = New System.Collections.ArrayList

    ''' <summary>
    ''' Starts a session with no window handle, then joins the names from EnumSources; the separator
    ''' is added before every name but the first, so sources A and B show as "A, B". An empty list
    ''' gives its own message instead.
    ''' </summary>
    Private Sub butShowSources_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butShowSources.Click
        Dim strSources As String = ""
        Try
            imgtwain.InterfaceITHBTwain.StartSession( IntPtr.Zero, "")
            Dim ary As THB.THBArrayString = imgtwain.InterfaceITHBTwain.EnumSources()
            If ary.Size = 0 Then
                MessageBox.Show("There are no twain sources available!")
            Else
                Dim i As Integer
                For i = 0 To ary.Size - 1
                    If ( i > 0 ) Then
                        strSources += ", "
                    End If
                    strSources += ary.GetAt(i)
                Next
                MessageBox.Show("Available Sources: " & strSources)
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butSelectSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectSource.Click
        Try
            imgtwain.InterfaceITHBTwain.SelectByType(False)
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets modal mode before Open, limits the acquire area, acquires RGB natively, then opens
    ''' viewers for the stored images.
    ''' </summary>
    Private Sub butAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAcquire.Click
        Try
            Dim Twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            ' give us update about transfer info. But we can still miss transfer-info-message if too many
            ' are sended in a short time but this is okay for demo purpose
            bShowImageImmediately = False

            Twain.MsgNotify = True

            ' the same app should not open twice - should be an error
            ' but for ease of testing we don't check if now its already open
            Twain.TwainModeModal = True
            Twain.Open()

            ' The area is given in inches; butAcquireNoUI sets the same area before its own
            ' acquisition.
            Twain.AcquireAreaSet(THB.thbDTWAIN_Area.thbAREA_INCH, 3, 0, 5, 4)

            Twain.AcquireNative(THB.thbDTWAIN_PixelType.thbPT_RGB, -1, True, True)
            ' Shows each image of every acquisition that GetNumAcquisitions reports at this point,
            ' not just the one taken by this click.
            ShowAllAcquiredImages()
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike butAcquire, this neither calls Open nor sets an acquire area before AcquireBuffered,
    ''' and it asks for RGB with no compression.
    ''' </summary>
    Private Sub butAcquireBuffered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAcquireBuffered.Click
        Try
            Dim Twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            bShowImageImmediately = False
            Twain.TwainModeModal = True
            Twain.MsgNotify = True
            Twain.AcquireBuffered(THB.thbDTWAIN_PixelType.thbPT_RGB, -1, THB.thbDTWAIN_Compression.thbCT_NONE, True, True)
            ShowAllAcquiredImages()
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pages go to a TARGA file at a fixed path, with the two file-acquire flags combined by Or; no
    ''' viewers are opened afterwards.
    ''' </summary>
    Private Sub butAcquireFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAcquireFile.Click
        Try
            Dim twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            bShowImageImmediately = False
            twain.MsgNotify = True
            twain.TwainModeModal = True

            twain.AcquireFiles("H:\File1.tga", THB.thbDTWAIN_Filetransfer.thbFT_TARGA, THB.thbDTWAIN_FileAcquireFlags.thbTWACQF_FILEVIAMEMORY Or THB.thbDTWAIN_FileAcquireFlags.thbTWACQF_FILEVIAPARAM, THB.thbDTWAIN_PixelType.thbPT_DEFAULT, -1, True, True)
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ShowUIOnly is called only when the source reports CAP_UICONTROLLABLE as supported; otherwise
    ''' the click does nothing.
    ''' </summary>
    Private Sub butShowUIOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butShowUIOnly.Click
        Try
            Dim twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            If twain.IsCapSupported(THB.thbDTWAIN_Capabilities.CAP_UICONTROLLABLE) = True Then
                twain.ShowUIOnly()
            End If
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Brightness, contrast and resolution are each set only when the source reports the matching
    ''' capability, so an unsupported setting is skipped rather than raising an error.
    ''' </summary>
    Private Sub butAcquireNoUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAcquireNoUI.Click
        Try
            ' first open TWAIN
            Dim Twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            Twain.SetMsgNotify(True)
            Twain.SetTwainModeModal(True)
            Twain.Open()
            Twain.AcquireAreaSet(THB.thbDTWAIN_Area.thbAREA_INCH, 3, 0, 5, 4)
            If Twain.IsCapSupported(THB.thbDTWAIN_Capabilities.ICAP_BRIGHTNESS) = True Then
                Twain.SetBrightness(50)
            End If
            If Twain.IsCapSupported(THB.thbDTWAIN_Capabilities.ICAP_CONTRAST) = True Then
                Twain.SetContrast(50)
            End If
            If Twain.IsCapSupported(THB.thbDTWAIN_Capabilities.ICAP_XRESOLUTION) = True Then
                Twain.SetResolution(300)
            End If
            ' The third AcquireNative argument is False when GetUIControllable is True and True
            ' otherwise; the rest of the call matches butAcquire.
            If Twain.GetUIControllable() = True Then
                Twain.AcquireNative(THB.thbDTWAIN_PixelType.thbPT_RGB, -1, False, True)
            Else
                Twain.AcquireNative(THB.thbDTWAIN_PixelType.thbPT_RGB, -1, True, True)
            End If
            Call Me.ShowAllAcquiredImages()

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Open is called only when the connection is not already open, so FormCapabilities.Init
    ''' receives an open interface; ShowDialog blocks until the dialog closes.
    ''' </summary>
    Private Sub butCapabilitiesForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCapabilitiesForm.Click
        Try
            Dim Twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            If Twain.IsOpen = False Then
                Twain.Open()
            End If
            Dim dlg As FormCapabilities = New FormCapabilities()
            dlg.Init(imgtwain.InterfaceITHBTwain)

            dlg.ShowDialog()
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Walks acquisitions i and, inside each, images j, opening a modeless FormShow for
    ''' GetAcquiredImage(i, j). With acquisitions of 2 and 1 pages, three viewers open in the order
    ''' (0,0), (0,1), (1,0). With no acquisitions both loops run zero times. An exception stops the
    ''' walk, and viewers already opened stay shown.
    ''' </summary>
    Private Sub ShowAllAcquiredImages()
        Try
            Dim twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            Dim i As Integer
            For i = 0 To twain.GetNumAcquisitions() - 1
                Dim j As Integer
                For j = 0 To twain.GetNumAcquiredImages(i) - 1
                    Dim img As THB.THBImageEdit = imgtwain.GetAcquiredImage(i, j)
                    Dim frms As FormShow = New FormShow(vs_)
                    disposeme_.Add(frms)
                    frms.AssignImage(img)
                    frms.Show()
                Next
            Next
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes over the same acquisitions: the first sums page counts into overall, the
    ''' second stores each page in dnaImage at the next slot. Because pdf starts as True, the PDF
    ''' path and branch are the ones taken.
    ''' </summary>
    Private Sub SaveAllAcquiredImages()
        Dim overall As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim slot As Integer = 0
        Dim append As Boolean = False
        Dim pdf As Boolean = True
        Try
            Dim twain As THB.THBTwain = imgtwain.InterfaceITHBTwain
            Dim strFile As String
            If pdf Then
                strFile = "C:\MultipageTwain.pdf"
            Else
                strFile = "C:\MultipageTwain.tif"
            End If

            ' for demo purposes save all images into a multipage file
            For i = 0 To twain.GetNumAcquisitions() - 1
                overall += twain.GetNumAcquiredImages(i)
            Next

            Dim dnaImage As THB.THBArrayObject = New THB.THBArrayObject()
            ' The array is sized to the page total before it is filled, and slot walks it
            ' acquisition by acquisition, then page by page. With two acquisitions of 3 and 2
            ' pages, overall is 5 and page j of the second acquisition lands in slot 3 + j.
            dnaImage.Size = overall

            Dim img As THB.THBImageEdit
            For i = 0 To twain.GetNumAcquisitions() - 1
                For j = 0 To twain.GetNumAcquiredImages(i) - 1
                    img = imgtwain.GetAcquiredImage(i, j)
                    ' PackBits TIFF compression is set on each page before it is stored, whichever
                    ' output format is chosen later.
                    img.FileFormatSettings.TIFFCompression = THB.thbTIFFCompression.thbTIFF_CT_PACKBITS
                    ' guarantees destruction of the objects created by THB_AcquiredImageGet at the for-loop end
                    Using obj As THB.THBObject = img.InterfaceITHBObject
                        dnaImage.SetAt(slot, obj)
                    End Using
                    slot += 1
                Next
            Next

            ' A fresh THBImageEdit does the writing of the collected array into strFile.
            img = New THB.THBImageEdit()
            If pdf Then
                ' Set Metainformation. If you don't do this, strings are empty and page format has predefined values
                Call img.FileFormatSettings.PDFSettings("THBImage", Date.Now.ToString(), "THBComponentware", "THBImage", strFile, strFile, "PDF, Picture")
                ' append is False here, so the call is made in non-append mode.
                img.SavePictureMultiToFile(dnaImage, strFile, THB.thbImgFormat.PDF, append)
            Else
                img.SavePictureMultiToFile(dnaImage, strFile, THB.thbImgFormat.TIF, append)
            End If
            ' overall counts the pages of all acquisitions, matching the number of slots filled
            ' above.
            System.Windows.Forms.MessageBox.Show("Saved " + overall.ToString() + " pictures into multipage tiff '" + strFile + "'!")
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and those below log their own name to debug output; nRet arrives by reference,
    ''' but none of them assigns it.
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
    ''' <summary>
    ''' Only when bShowImageImmediately is True, the current acquired image is fetched and given its
    ''' own viewer, tracked in disposeme_ like the viewers from ShowAllAcquiredImages.
    ''' </summary>
    Private Sub OnAcquirePageDone(ByRef nRet As Integer)
        Debug.WriteLine("OnAcquirePageDone")
        If bShowImageImmediately = True Then
            Dim img As THB.THBImageEdit = imgtwain.GetCurrentAcquiredImage()
            Dim frms As FormShow = New FormShow(vs_)
            disposeme_.Add(frms)
            frms.AssignImage(img)
            frms.Show()
        End If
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
    Private Sub OnTransferDone(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferDone")
    End Sub
    ''' <summary>
    ''' ImageInfoGet returns the pending image's resolution, size, samples, bits per pixel, planar
    ''' flag, pixel type and compression through ByRef arguments, and they are logged on one line;
    ''' arInfo is filled but not logged. Errors are shown in a message box.
    ''' </summary>
    Private Sub OnTransferReady(ByRef nRet As Integer)

        Debug.WriteLine("OnTransferReady")
        Try
            Dim arInfo As THB.THBArrayLong = uf.CreateTHBArrayLong()
            Dim xRes As Double
            Dim yRes As Double
            Dim width As Integer
            Dim height As Integer
            Dim samples As Integer
            Dim bpp As Integer
            Dim planar As Boolean
            Dim pType As THB.thbDTWAIN_PixelType
            Dim comp As THB.thbDTWAIN_Compression


            imgtwain.InterfaceITHBTwain.ImageInfoGet(xRes, yRes, width, height, samples, arInfo, bpp, planar, pType, comp)
            Debug.WriteLine("XResolution: " + xRes.ToString() + _
                   " YResolution: " + yRes.ToString() + _
                   " Size: " + width.ToString() + "x" + height.ToString() + _
                   " Samples: " + samples.ToString() + _
                   " Bpp: " + bpp.ToString() + _
                   " Planar: " + planar.ToString() + _
                   " PixelType: " + pType.ToString() + _
                   " Compression: " + comp.ToString())
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub OnTransferStripDone(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferStripDone")
    End Sub
    ''' <summary>
    ''' AcquireStripDataGet fills the strip's compression, row size, columns, rows, offsets and
    ''' bytes written through ByRef arguments for the log line. This handler has no Try block, so an
    ''' exception goes back to the code raising the event.
    ''' </summary>
    Private Sub OnTransferStripReady(ByRef nRet As Integer)
        Debug.WriteLine("OnTransferStripReady")
        Dim lngCompression As Integer
        Dim lngBytesPerRow As Integer
        Dim lngColumns As Integer
        Dim lngRows As Integer
        Dim lngXOffset As Integer
        Dim lngYOffset As Integer
        Dim lngBytesWritten As Integer
        imgtwain.InterfaceITHBTwain.AcquireStripDataGet(lngCompression, lngBytesPerRow, lngColumns, lngRows, lngXOffset, lngYOffset, lngBytesWritten)
        Debug.WriteLine("GetAcquireStripData: Compression: " + lngCompression.ToString() + _
            " lngBytesPerRow: " + lngBytesPerRow.ToString() + _
            " lngColumns: " + lngColumns.ToString() + _
            " lngRows: " + lngRows.ToString() + _
            " lngXOffset: " + lngXOffset.ToString() + _
            " lngYOffset: " + lngYOffset.ToString() + _
            " lngBytesWritten: " + lngBytesWritten.ToString())
    End Sub
    ''' <summary>
    ''' The UIOpened, UIClosing and UIClosed handlers only log their own names.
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
