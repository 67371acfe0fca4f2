' Mirrors the layers of a THBView in a CheckedListBox and writes check changes back to layer
' visibility. UpdateLayers lists each view layer, then its vector sub-layers marked by one leading
' space, with each item checked as its layer is visible. While it fills, bLayersFilled_ stays
' False, so the ItemCheck handler ignores the checks that filling raises. On a user toggle, the
' handler walks every view layer and sub-layer, finds its item by text, sets Visible from that
' item's state and redraws. Set THBView and ListBox before calling UpdateLayers.
Imports THB

Public Class CLayers

    ''' <summary>
    ''' Guard read by the ItemCheck handler: True only after a fill has run to its end.
    ''' </summary>
    Private bLayersFilled_ As Boolean
    Private view_ As THBView
    Private lbLayers_ As CheckedListBox
    Private bShowDetails_ As Boolean

    Sub New()
        bLayersFilled_ = False
    End Sub

    Public Property THBView() As THBView
        Get
            Return view_
        End Get
        Set(ByVal Value As THBView)
            view_ = Value
        End Set
    End Property

    Public Property ListBox() As CheckedListBox
        Get
            Return lbLayers_
        End Get
        Set(ByVal Value As CheckedListBox)
            lbLayers_ = Value
            ' Wires the box's ItemCheck to this class, so toggles reach the view only for a box
            ' assigned here.
            AddHandler lbLayers_.ItemCheck, AddressOf Me.lbLayers_ItemCheck
        End Set
    End Property

    Public Property ShowDetails() As Boolean
        Get
            Return bShowDetails_
        End Get
        Set(ByVal Value As Boolean)
            bShowDetails_ = Value
        End Set
    End Property

    Public Sub UpdateLayers()
        Dim nIndex, i, j As Integer
        Dim layer As THBLayer
        Dim vector As THBVector
        Dim viewLayer As THBViewLayer
        Dim exc As Exception
        Dim cast As THBCast

        Try
            cast = New THBCast

            bLayersFilled_ = False
            lbLayers_.Items.Clear()

            For i = 0 To view_.Layers.Size - 1
                viewLayer = view_.Layers.GetByIndex(i)
                ' Item text is the name, a space and the two-character code; a visible,
                ' non-locateable layer Roads gives "Roads V ", whose rest matches " ??" in
                ' IsLayerSelected.
                nIndex = lbLayers_.Items.Add(viewLayer.Name + " " + getLayerCode(viewLayer.Visible, viewLayer.Locateable, viewLayer.WorldCoordinates))
                ' Each item starts checked as its layer is shown or hidden now.
                lbLayers_.SetItemChecked(nIndex, viewLayer.Visible)

                If True = cast.CanCastToTHBVector(viewLayer.InterfaceITHBObject) Then
                    vector = cast.CastToTHBVector(viewLayer.InterfaceITHBObject)
                    For j = 0 To vector.Layers.Size - 1
                        layer = vector.Layers.GetAtIndex(j)
                        If bShowDetails_ = True Then
                            ' A visible, locateable sub-layer Pipes holding 12 items gives " Pipes
                            ' (12)VL", matched by " (*)??".
                            nIndex = lbLayers_.Items.Add(" " + layer.Name + _
                                                         " (" + layer.Count.ToString + ")" + _
                                                         getLayerCode(layer.Visible, layer.Locateable, layer.Boundary))
                        Else
                            nIndex = lbLayers_.Items.Add(" " + layer.Name)
                        End If
                        lbLayers_.SetItemChecked(nIndex, layer.Visible)
                    Next
                End If
            Next

            ' If an exception stops the fill, the flag stays False and user checks are ignored
            ' until a later fill completes.
            bLayersFilled_ = True
        Catch exc
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    Private Sub lbLayers_ItemCheck(ByVal sender As Object, ByVal args As ItemCheckEventArgs)
        Dim i, j As Integer
        Dim layer As THBLayer
        Dim vector As THBVector
        Dim viewLayer As THBViewLayer
        Dim exc As Exception
        Dim cast As THBCast

        Try
            cast = New THBCast

            ' SetItemChecked in UpdateLayers raises ItemCheck. Until each fill has completed, those
            ' calls return here without touching the view.
            If False = bLayersFilled_ Then
                Return
            End If

            For i = 0 To view_.Layers.Size - 1
                viewLayer = view_.Layers.GetByIndex(i)
                ' Every view layer is reassigned, not only the toggled one, each from its own
                ' item's state.
                viewLayer.Visible = IsLayerSelected(viewLayer.Name, args.Index, args.NewValue)

                If True = cast.CanCastToTHBVector(viewLayer.InterfaceITHBObject) Then
                    vector = cast.CastToTHBVector(viewLayer.InterfaceITHBObject)
                    For j = 0 To vector.Layers.Size - 1
                        layer = vector.Layers.GetAtIndex(j)
                        layer.Visible = IsLayerSelected(" " + layer.Name, args.Index, args.NewValue)
                        ' The owning view layer is flagged after each sub-layer change; a vector
                        ' with no sub-layers is not flagged.
                        viewLayer.SetIsDirty(True)
                    Next
                End If
            Next

            view_.Redraw()
        Catch exc
            MessageBox.Show(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the box stores the new state, so the toggled index uses csNewValue
    ''' instead of its stored state. If no item matches the name, the result is True, so the layer
    ''' becomes visible.
    ''' </summary>
    Private Function IsLayerSelected(ByVal strLayerName As String, ByVal nIndex As Integer, ByVal csNewValue As CheckState) As Boolean
        Dim i As Integer
        Dim csState As CheckState
        Dim strTest As String
        Dim strRest As String

        i = 0
        While i < lbLayers_.Items.Count
            csState = lbLayers_.GetItemCheckState(i)
            If i = nIndex Then
               csState = csNewValue
            End If

            strTest = lbLayers_.Items.Item(i).ToString
            ' Skips items shorter than the name, which would make Substring throw.
            If strTest.Length >= strLayerName.Length Then
                ' The first item, in list order, whose own name is this name decides the state: the
                ' name is followed by nothing, by the count and code, or by the code.
                strRest = strTest.Substring(strLayerName.Length)
                If strTest.Substring(0, strLayerName.Length) = strLayerName AndAlso (strRest = "" OrElse strRest Like " (*)??" OrElse strRest Like " ??") Then
                    Return (csState = CheckState.Checked)
                End If
            End If
            i += 1
        End While

        Return True
    End Function

    ''' <summary>
    ''' Returns "V" or a space, then "L" or a space; a hidden, locateable layer gives " L".
    ''' </summary>
    Private Function getLayerCode(ByVal bVisible As Boolean, ByVal bLocateable As Boolean, ByVal rcWorld As THBRectd) As String
        Dim str As String

        str = ""

        If True = bVisible Then
            str = str + "V"
        Else
            str = str + " "
        End If

        If True = bLocateable Then
            str = str + "L"
        Else
            str = str + " "
        End If

        Return str
    End Function
End Class
