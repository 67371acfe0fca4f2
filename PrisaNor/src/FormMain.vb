''' <summary>
''' FormMain is a launcher window for a set of demo dialogs. The constructor fills lbProjectFiles
''' with relative project paths. Each button opens one dialog modally, passing a ViewSettings built
''' from the two renderer checkboxes. When DirectX is checked, two buttons refuse to open their
''' dialogs. Double-clicking a list entry opens FormShow with that project and a log file. Every
''' handler catches exceptions and reports only the message in a message box, so a failing demo
''' never closes the launcher.
''' </summary>
Public Class FormMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        lbProjectFiles.Items.Clear()
        lbProjectFiles.Items.Add("Vancouver\VancouverLocalGdi.thbvp")
        lbProjectFiles.Items.Add("Vancouver\VancouverLocalGdiPlus.thbvp")
        lbProjectFiles.Items.Add("Vancouver\VancouverLocalDirectX.thbvp")
        lbProjectFiles.Items.Add("USLocal\USLocalGdi.thbvp")
        lbProjectFiles.Items.Add("USLocal\USLocalDirectX.thbvp")
        lbProjectFiles.Items.Add("WorldData\WorldDataLocalGdi.thbvp")
        lbProjectFiles.Items.Add("WorldData\WorldDataLocalGdiPlus.thbvp")
        lbProjectFiles.Items.Add("WorldData\WorldDataLocalDirectX.thbvp")
    End Sub

    ''' <summary>
    ''' A new ViewSettings is built on every call, so each dialog gets the checkbox states at the
    ''' moment of the click. The DirectX flag comes first and the GDI+ flag second. Nothing here
    ''' stops both from being checked together.
    ''' </summary>
    Private Function GetViewSettings() As ViewSettings
        Return New ViewSettings(cbUseDirectX.Checked, cbUseGDIPlus.Checked)
    End Function

    ''' <summary>
    ''' Example of using Position Property and working with OnPosition events
    ''' </summary>
    Private Sub butPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPosition.Click
        ' The Try also covers the dialog's constructor, so a failure while the demo sets up its
        ' view is shown as a message instead of escaping the click handler.
        Try
            If (cbUseDirectX.Checked) Then
                ' DirectX does not support the Position property because the THBImageStandard object is not designed for DirectX!
                MessageBox.Show("This form can not be used with " + _
                    "DirectX because the THBImageStandard object is not designed for DirectX!")
                ' Returning inside the Try leaves without creating the dialog, so the DirectX
                ' check must stay before the Using block.
                Return
            End If

            ' ShowDialog blocks until the dialog closes. A form shown modally is not disposed when
            ' it closes, so the Using block releases it once control returns here.
            Using form As New FormPosition(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike butPosition and butPsd, this handler has no DirectX guard and opens with whichever
    ''' renderer is selected.
    ''' </summary>
    Private Sub butScrolling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrolling.Click
        Try
            ' No check for DirectX here because THBVector also supports scrollbars!
            Using form As New FormScroll(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This and the handlers below follow the same pattern: build settings, show the dialog
    ''' modally, dispose it, and report any exception as a message.
    ''' </summary>
    Private Sub butBrowserPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowserPro.Click
        Try
            Using form As New FormProfessional(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butEffects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEffects.Click
        Try
            Using form As New FormEffects(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butOverlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOverlay.Click
        Try
            Using form As New FormOverlay(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butAIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAIP.Click
        Try
            Using form As New FormAdvancedImgProc(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butTwain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTwain.Click
        Try
            Using form As New FormTwain(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrint.Click
        Try
            Using form As New FormPrint(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butThumbnails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butThumbnails.Click
        Try
            Using form As New FormThumbnail(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butPsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPsd.Click
        Try
            ' This uses the same guard as butPosition_Click. The check runs before construction,
            ' so FormPSD is never built with the DirectX flag set.
            If (cbUseDirectX.Checked) Then
                ' DirectX does not support THBPSDLayer because it is not designed for DirectX!
                MessageBox.Show("This form can not be used with " + _
                    "DirectX because the THBPSDLayer object is not designed for DirectX!")
                Return
            End If

            Using form As New FormPSD(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Like butTwain, this passes the settings unchanged. How modeless scanning behaves while this
    ''' dialog is open depends on FormTwainModeless.
    ''' </summary>
    Private Sub butTwainModeless_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTwainModeless.Click
        Try
            Using form As New FormTwainModeless(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butGeometryDrawing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGeometryDrawing.Click
        Try
            Using form As New FormVectorDrawing(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butGeometryViewing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGeometryViewing.Click
        Try
            Using form As New FormVectorViewing(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butVectorNorthAmerica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butVectorNorthAmerica.Click
        Try
            Using form As New FormVectorNorthAmerica(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butSimpleBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSimpleBrowser.Click
        Try
            Using form As New FormBrowser(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butBackgroundDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBackgroundDemo.Click
        Try
            Using form As New FormBackground(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' FormGeoTiles is created and disposed per click, so each time it opens it starts from its own
    ''' initial state.
    ''' </summary>
    Private Sub butGeoTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGeoTiles.Click
        Try
            Using form As New FormGeoTiles(GetViewSettings)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The handler reads SelectedItem rather than the mouse position. With no selection, the throw
    ''' sends control to the outer Catch, which shows the prompt text as the message.
    ''' </summary>
    Private Sub lbProjectFiles_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbProjectFiles.MouseDoubleClick
        Try
            If lbProjectFiles.SelectedItem Is Nothing Then
                Throw New Exception("Please double click on a listbox entry!")
            End If
            ' The wait cursor is set before FormShow is constructed, so it covers any loading done
            ' in the constructor. Because it is set on this form, it stays on the launcher until
            ' the dialog closes.
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim projectFileName As String = lbProjectFiles.SelectedItem.ToString

                ' The paths are joined by plain concatenation. For example, a picture directory of
                ' "C:\Data\" and the entry "USLocal\USLocalGdi.thbvp" give
                ' "C:\Data\USLocal\USLocalGdi.thbvp". The log is always "Log.txt" in the
                ' application directory.
                Using form As New FormShow(Utils.GetPictureDir + projectFileName, _
                        Utils.GetApplicationDir + "Log.txt")
                    form.ShowDialog()
                End Using
            Finally
                ' This inner Finally restores the cursor before the outer Catch shows any error,
                ' so the message box never appears under a wait cursor.
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
