Imports THB

''' <summary>
''' Simple form that shows TWAIN capabilities, their values
''' and allows to set them.
''' </summary>
Partial Class FormCapabilities

    ''' <summary>
    ''' Twain object retrieved from the parent Twain Form.
    ''' </summary>
    Private twain As THBTwain

    ''' <summary>
    ''' Item selected in the capability Listbox.
    ''' </summary>
    Private currentCapability_ As CCapItem = Nothing

    ''' <summary>
    ''' Datatype of the current capability.
    ''' </summary>
    Private currentDatatype_ As thbArrayDataType

    ''' <summary>
    ''' Holds the current Long range. Null otherwise.
    ''' </summary>
    Private currentRangeLng_ As THBTwainRangeLong = Nothing

    ''' <summary>
    ''' Holds the current Double range. Null otherwise.
    ''' </summary>
    Private currentRangeDbl_ As THBTwainRangeDouble = Nothing


    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Executed by the Mother form, retrieves the Twain object.
    ''' </summary>
    ''' <param name="twain">Twain object</param>
    Public Sub Init(ByVal twain As THBTwain)
        ' This form's Dispose also disposes this object, so the caller hands it over here.
        Me.twain = twain
        ' Every value page starts hidden until a capability is picked.
        ResetForm(Nothing)
    End Sub

    ''' <summary>
    ''' Fill the capability listbox.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Try
            ' Init must have been called before the form loads, since this uses twain; any failure
            ' is shown as a message instead of stopping the form.
            FillCapabilities()
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Fill capabilities listbox.
    ''' </summary>
    Private Sub FillCapabilities()
        Dim I As Integer
        Dim sCapName As String
        Dim caps As THBArrayLong

        caps = twain.EnumSupportedCaps(thbDTWAIN_Caps.DTWAIN_CAPSALL)
        For I = 0 To caps.Size - 1
            sCapName = twain.GetNameFromCap(caps.GetAt(I))
            ' A capability without a known name is listed by its numeric id, e.g. 1234 shows as
            ' "1234".
            If sCapName = "" Then
                sCapName = caps.GetAt(I).ToString()
            End If
            lbCapabilities.Items.Add(New CCapItem(sCapName, caps.GetAt(I)))
        Next
    End Sub

    
    ''' <summary>
    ''' Fill the 'capabilities', 'value' etc
    ''' </summary>
    Private Sub lbCapabilities_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCapabilities.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when the selection is cleared.
            If (lbCapabilities.SelectedIndex < 0) Then
                MessageBox.Show("No capability selected!")
                Return
            End If
            FillWithCapability(CType(lbCapabilities.Items(lbCapabilities.SelectedIndex), CCapItem))
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Fills the capability information using the given Get operation
    ''' </summary>
    ''' <param name="cap">Item containing the capability information</param>
    ''' <param name="operation">Get operation to use</param>
    Private Sub FillCapabilityDetails(ByVal cap As CCapItem, ByVal operation As thbDTWAIN_CapType)
        Dim current As THBArrayAny


        ' The Fill* methods called after this one compare their choices against tbValue.Text, so
        ' this must run first to fill that box.
        current = twain.CapValuesGet(cap.Id, operation, thbDTWAIN_ContainerType.thbDTWAIN_CONTNONE)
        currentCapability_ = cap
        currentDatatype_ = current.DataType
        lblCapability.Text = cap.Name
        lblDatatype.Text = current.DataType.ToString()
        tbValue.Text = ""

        ' Only element 0 is shown, even when the Get returns several values.
        Select Case current.DataType
            Case thbArrayDataType.thbTwainArrayByte ' 1 byte
                tbValue.Text = current.GetByteAt(0).ToString()
            Case thbArrayDataType.thbTwainArrayLong ' 1 long
                tbValue.Text = current.GetLongAt(0).ToString()
            Case thbArrayDataType.thbTwainArrayDouble ' 1 double
                tbValue.Text = current.GetDoubleAt(0).ToString()
            Case thbArrayDataType.thbTwainArrayString ' 1 string
                tbValue.Text = current.GetStringAt(0)
        End Select
    End Sub

    ''' <summary>
    ''' Fill the controls using the capability selected.
    ''' </summary>
    ''' <param name="cap">Item containing the capability information</param>
    Private Sub FillWithCapability(ByVal cap As CCapItem)
        Dim supportedop As thbDTWAIN_CapType
        Dim defaultOP As thbDTWAIN_CapType
        Dim currentValues As THBArrayAny
        Dim rngByte, rngLong As THBTwainRangeLong
        Dim rngDouble As THBTwainRangeDouble
        Dim allValues As THBArrayAny


        ' Get all the 'GET type' operations supported by the capability
        supportedop = twain.GetCapOperations(cap.Id)
        ' The operation chosen here decides what the Value box shows: with CAPGETCURRENT supported
        ' the current value is read, otherwise the first element that a plain Get returns.
        If ((supportedop And thbDTWAIN_CapType.thbDTWAIN_CAPGETCURRENT) = thbDTWAIN_CapType.thbDTWAIN_CAPGETCURRENT) Then
            defaultOP = thbDTWAIN_CapType.thbDTWAIN_CAPGETCURRENT
        Else
            defaultOP = thbDTWAIN_CapType.thbDTWAIN_CAPGET
        End If

        ' Fill capability information.
        FillCapabilityDetails(cap, defaultOP)

        ' Handle value or range. If the containertype of the Get operation is DTWAIN_CONTRANGE,
        ' we fill the controls with a range. Otherwise we fill with values
        If (twain.GetCapContainer(cap.Id, thbDTWAIN_CapType.thbDTWAIN_CAPGET) = thbDTWAIN_ContainerType.thbDTWAIN_CONTRANGE) Then
            ' Retrieve all values in the range object
            currentValues = twain.CapValuesGet(cap.Id, thbDTWAIN_CapType.thbDTWAIN_CAPGET, thbDTWAIN_ContainerType.thbDTWAIN_CONTNONE)
            Select Case currentValues.DataType
                Case thbArrayDataType.thbTwainArrayByte ' 1 byte
                    rngByte = New THBTwainRangeLong()
                    rngByte.FromArray(currentValues.ArrayLong)
                    FillFromRange(rngByte)
                Case thbArrayDataType.thbTwainArrayLong ' 1 long
                    rngLong = New THBTwainRangeLong()
                    rngLong.FromArray(currentValues.ArrayLong)
                    FillFromRange(rngLong)
                Case thbArrayDataType.thbTwainArrayDouble ' 1 double
                    rngDouble = New THBTwainRangeDouble()
                    rngDouble.FromArray(currentValues.ArrayDouble)
                    FillFromRange(rngDouble)
                Case thbArrayDataType.thbTwainArrayString ' 1 string
                    ' Strings cannot form a range; this exception ends up in the message box of
                    ' lbCapabilities_SelectedIndexChanged.
                    Throw New Exception("Unsupported range datatype!")
            End Select

            ' A range capability never reaches the value-list code below.
            Return
        End If

        allValues = twain.CapValuesGet(cap.Id, thbDTWAIN_CapType.thbDTWAIN_CAPGET, thbDTWAIN_ContainerType.thbDTWAIN_CONTNONE)

        Select Case allValues.DataType
            Case thbArrayDataType.thbTwainArrayByte ' 1 byte
                ' Exactly two or three values get radio buttons; any other count, including 0, 1
                ' or 4 and more, goes to the list page.
                If (allValues.Size = 2) Then
                    FillWith2Values(allValues.GetByteAt(0), allValues.GetByteAt(1))
                ElseIf (allValues.Size = 3) Then
                    FillWith3Values(allValues.GetByteAt(0), allValues.GetByteAt(1), allValues.GetByteAt(2))
                Else
                    FillWithValues(allValues)
                End If

            Case thbArrayDataType.thbTwainArrayLong ' 1 long
                If (allValues.Size = 2) Then
                    FillWith2Values(allValues.GetLongAt(0), allValues.GetLongAt(1))
                ElseIf (allValues.Size = 3) Then
                    FillWith3Values(allValues.GetLongAt(0), allValues.GetLongAt(1), allValues.GetLongAt(2))
                Else
                    FillWithValues(allValues)
                End If

            Case thbArrayDataType.thbTwainArrayDouble ' 1 double
                If (allValues.Size = 2) Then
                    FillWith2Values(allValues.GetDoubleAt(0), allValues.GetDoubleAt(1))
                ElseIf (allValues.Size = 3) Then
                    FillWith3Values(allValues.GetDoubleAt(0), allValues.GetDoubleAt(1), allValues.GetDoubleAt(2))
                Else
                    FillWithValues(allValues)
                End If

            Case thbArrayDataType.thbTwainArrayString
                If (allValues.Size = 2) Then
                    FillWith2Values(allValues.GetStringAt(0), allValues.GetStringAt(1))
                ElseIf (allValues.Size = 3) Then
                    FillWith3Values(allValues.GetStringAt(0), allValues.GetStringAt(1), allValues.GetStringAt(2))
                Else
                    FillWithValues(allValues)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Fills a 'two values' tabpage with values.
    ''' </summary>
    ''' <param name="val1">First value</param>
    ''' <param name="val2">Second vaue</param>
    Private Sub FillWith2Values(ByVal val1 As Double, ByVal val2 As Double)
        ' ResetForm also clears both range fields, so no clamping applies while a value choice is
        ' shown.
        Me.ResetForm(Me.tp2Values)

        ' Byte and Long values arrive widened to Double; Double.ToString of 5.0 is "5", the same
        ' text FillCapabilityDetails wrote for Long 5, so the match still works.
        rb1.Tag = val1
        rb1.Text = val1.ToString()
        ' The match is an exact string compare, so a value formatted differently from tbValue is
        ' left unchecked.
        If (rb1.Text = tbValue.Text) Then
            rb1.Checked = True
        End If

        rb2.Tag = val2
        rb2.Text = val2.ToString()
        If (rb2.Text = tbValue.Text) Then
            rb2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Fills a 'three values' tabpage with values.
    ''' </summary>
    ''' <param name="val1">First value</param>
    ''' <param name="val2">Second Val</param>
    ''' <param name="val3">Third val</param>
    Private Sub FillWith3Values(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double)
        Me.ResetForm(Me.tp3Values)

        rb3_1.Tag = val1
        rb3_1.Text = val1.ToString()
        If (rb3_1.Text = tbValue.Text) Then
            rb3_1.Checked = True
        End If

        rb3_2.Tag = val2
        rb3_2.Text = val2.ToString()
        If (rb3_2.Text = tbValue.Text) Then
            rb3_2.Checked = True
        End If

        rb3_3.Tag = val3
        rb3_3.Text = val3.ToString()
        If (rb3_3.Text = tbValue.Text) Then
            rb3_3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Fills a 'two values' tabpage with values.
    ''' </summary>
    ''' <param name="val1">First value</param>
    ''' <param name="val2">Second vaue</param>
    Private Sub FillWith2Values(ByVal val1 As String, ByVal val2 As String)
        Me.ResetForm(Me.tp2Values)

        rb1.Tag = val1
        rb1.Text = val1
        If (rb1.Text = tbValue.Text) Then
            rb1.Checked = True
        End If

        rb2.Tag = val2
        rb2.Text = val2
        If (rb2.Text = tbValue.Text) Then
            rb2.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' Fills a 'three values' tabpage with values.
    ''' </summary>
    ''' <param name="val1">First value</param>
    ''' <param name="val2">Second Val</param>
    ''' <param name="val3">Third val</param>
    Private Sub FillWith3Values(ByVal val1 As String, ByVal val2 As String, ByVal val3 As String)
        Me.ResetForm(Me.tp3Values)

        rb3_1.Tag = val1
        rb3_1.Text = val1
        If (rb3_1.Text = tbValue.Text) Then
            rb3_1.Checked = True
        End If

        rb3_2.Tag = val2
        rb3_2.Text = val2
        If (rb3_2.Text = tbValue.Text) Then
            rb3_2.Checked = True
        End If

        rb3_3.Tag = val3
        rb3_3.Text = val3
        If (rb3_3.Text = tbValue.Text) Then
            rb3_3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Fills contorls using a THBArrayAny (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As THBArrayAny)
        Select Case ar.DataType
            Case thbArrayDataType.thbTwainArrayByte ' 1 byte
                FillWithValues(ar.ArrayByte)
            Case thbArrayDataType.thbTwainArrayLong ' 1 long
                FillWithValues(ar.ArrayLong)
            Case thbArrayDataType.thbTwainArrayDouble ' 1 double
                FillWithValues(ar.ArrayDouble)
            Case thbArrayDataType.thbTwainArrayString ' 1 string
                FillWithValues(ar.ArrayString)
        End Select
    End Sub


    ''' <summary>
    ''' Fills contorls using the array with values (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As THBArrayByte)
        Dim ar2 As Object()


        ' With Size 0 this makes an empty array, the loop does not run and the list stays empty.
        ReDim ar2(ar.Size - 1)
        For i As Integer = 0 To ar.Size - 1
            ar2(i) = ar.GetAt(i)
        Next
        FillWithValues(ar2)
    End Sub


    ''' <summary>
    ''' Fills contorls using the array with values (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As THBArrayLong)
        Dim ar2 As Object()


        ReDim ar2(ar.Size - 1)
        For i As Integer = 0 To ar.Size - 1
            ar2(i) = ar.GetAt(i)
        Next
        FillWithValues(ar2)
    End Sub


    ''' <summary>
    ''' Fills contorls using the array with values (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As THBArrayDouble)
        Dim ar2 As Object()


        ReDim ar2(ar.Size - 1)
        For i As Integer = 0 To ar.Size - 1
            ar2(i) = ar.GetAt(i)
        Next
        FillWithValues(ar2)
    End Sub

    ''' <summary>
    ''' Fills contorls using the array with values (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As THBArrayString)
        Dim ar2 As Object()


        ReDim ar2(ar.Size - 1)
        For i As Integer = 0 To ar.Size - 1
            ar2(i) = ar.GetAt(i)
        Next
        FillWithValues(ar2)
    End Sub


    ''' <summary>
    ''' Fills contorls using the array with values (if more than 1 value
    ''' and more than 3 values).
    ''' </summary>
    ''' <param name="ar">All the values, with proper datatypes.</param>
    Private Sub FillWithValues(ByVal ar As Object())
        Dim pos As Integer

        ResetForm(Me.tpValues)

        Dim i As Integer
        For i = 0 To ar.Length - 1
            lbValues.Items.Add(ar(i).ToString())
        Next

        ' IndexOf needs an exact string match; with no match nothing is selected and tbValue keeps
        ' the value read from the device.
        pos = lbValues.Items.IndexOf(tbValue.Text)
        If (pos >= 0) Then
            lbValues.SelectedIndex = pos
        End If
    End Sub

    ''' <summary>
    ''' Fills a 'trackvalue' tabpage with a LongRange
    ''' object. If controls for the Long values are hidden,
    ''' this function shows them.
    ''' </summary>
    ''' <param name="rng">Range object for Longs</param>
    Private Sub FillFromRange(ByVal rng As THBTwainRangeLong)
        ' Hide all standard tabctrls, and show TrackValue
        Me.ResetForm(tpTrackbar)

        ' Must come after ResetForm, which clears both range fields; assigning earlier would lose
        ' the range and turn off clamping in LimitToRangeInt.
        currentRangeLng_ = rng
        tbValues.Minimum = rng.GetMin()
        tbValues.Maximum = rng.GetMax()
        tbValues.TickFrequency = rng.GetStepValue()
        tbValues.SmallChange = rng.GetStepValue()
        ' One page step is ten range steps, e.g. step 5 gives a LargeChange of 50.
        tbValues.LargeChange = 10 * rng.GetStepValue()
        ' Value is set last because a TrackBar rejects a Value outside Minimum..Maximum, so the
        ' bounds must be in place first.
        tbValues.Value = rng.GetCurrent()
    End Sub

    ''' <summary>
    ''' Fills a 'trackvalue' tabpage with a DoubleRange
    ''' object. If controls for the Double values are hidden,
    ''' this function shows them.
    ''' </summary>
    ''' <param name="rng">Range object for Doubles</param>
    Private Sub FillFromRange(ByVal rng As THBTwainRangeDouble)
        ' Hide all standard tabctrls, and show TrackValue
        Me.ResetForm(tpTrackbar)

        currentRangeDbl_ = rng
        ' CInt rounds to the nearest integer, ties to even, so fractional bounds move: 2.5 becomes
        ' 2 and 3.7 becomes 4. The slider only ever produces whole numbers, and LimitToRangeDbl
        ' snaps them to the range on Set.
        tbValues.Minimum = CInt(rng.GetMin())
        tbValues.Maximum = CInt(rng.GetMax())
        tbValues.TickFrequency = CInt(rng.GetStepValue())
        tbValues.SmallChange = CInt(rng.GetStepValue())
        tbValues.LargeChange = 10 * CInt(rng.GetStepValue())
        tbValues.Value = CInt(rng.GetCurrent())
    End Sub

    ''' <summary>
    ''' Hides all tab controls except the one passed in.
    ''' Also clears the radio buttons and the values list, and resets the ranges.
    ''' </summary>
    ''' <param name="tp">TabPage to show, or Nothing</param>
    Private Sub ResetForm(ByVal tp As TabPage)
        ' Hide all standard tabctrls
        Me.rb1.Text = ""
        Me.rb2.Text = ""
        Me.rb3_1.Text = ""
        Me.rb3_2.Text = ""
        Me.rb3_3.Text = ""
        Me.lbValues.Items.Clear()
        Me.tp2Values.Hide()
        Me.tp3Values.Hide()
        Me.tpValues.Hide()
        Me.tpTrackbar.Hide()

        ' Show only one TabPage
        If (Not tp Is Nothing) Then
            ' Several pages are hidden above, and only this one is shown and selected.
            tp.Show()
            tabControl1.SelectedTab = tp
        End If

        ' Reset ranges
        currentRangeLng_ = Nothing
        currentRangeDbl_ = Nothing
    End Sub


    ''' <summary>
    ''' Sets the capability with the value currently stored in the "Value" TextBox.
    ''' </summary>
    Private Sub butSetCapability_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSetCapability.Click
        Dim param As THBArrayAny

        ' currentCapability_ is set only by FillCapabilityDetails, so this guards against setting
        ' before any capability was picked.
        If (currentCapability_ Is Nothing) Then
            MessageBox.Show("No capability selected!")
            Return
        End If

        Try
            param = New THBArrayAny()
            param.Size = 1
            ' The datatype is the one read for the last picked capability, and the text is parsed
            ' to match it.
            param.DataType = currentDatatype_

            Select Case currentDatatype_
                Case thbArrayDataType.thbTwainArrayByte
                    ' Clamping runs before parsing so the box shows the value actually sent.
                    ' Byte.Parse throws for text outside 0..255, e.g. "300", and the Catch below
                    ' shows that message.
                    LimitToRangeInt()
                    param.SetByteAt(0, Byte.Parse(tbValue.Text))

                Case thbArrayDataType.thbTwainArrayLong
                    LimitToRangeInt()
                    param.SetLongAt(0, Integer.Parse(tbValue.Text))

                Case thbArrayDataType.thbTwainArrayDouble
                    LimitToRangeDbl()
                    param.SetDoubleAt(0, Double.Parse(tbValue.Text))

                Case thbArrayDataType.thbTwainArrayString
                    ' Strings are sent as typed, with no range check.
                    param.SetStringAt(0, tbValue.Text)

            End Select
            Me.twain.CapValuesSet(currentCapability_.Id, thbDTWAIN_CapType.thbDTWAIN_CAPSET, param, thbDTWAIN_ContainerType.thbDTWAIN_CONTNONE)
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Limit the value in the TextBox "Value" to the range values,
    ''' if a range is present.
    ''' </summary>
    Private Sub LimitToRangeInt()
        ' Without a Long range the typed value is sent unchanged.
        If (Not currentRangeLng_ Is Nothing) Then
            Dim current As Integer
            ' Non-numeric text throws here; the exception reaches the Catch in
            ' butSetCapability_Click.
            current = Integer.Parse(tbValue.Text)
            current = currentRangeLng_.GetNearestValue(current, thbDTWAIN_Roundtype.thbDTWAIN_RndNearest)
            tbValue.Text = current.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Limit the value in the TextBox "Value" to the range values,
    ''' if a range is present.
    ''' </summary>
    Private Sub LimitToRangeDbl()
        ' Without a Double range the typed value is sent unchanged.
        If (Not currentRangeDbl_ Is Nothing) Then
            Dim current As Double
            current = Double.Parse(tbValue.Text)
            current = currentRangeDbl_.GetNearestValue(current, thbDTWAIN_Roundtype.thbDTWAIN_RndNearest)
            tbValue.Text = current.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Sets the value in the "value" textbox when a radiobutton gets checked.
    ''' </summary>
    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1.CheckedChanged, rb2.CheckedChanged, rb3_1.CheckedChanged, rb3_2.CheckedChanged, rb3_3.CheckedChanged
        Dim rb As RadioButton

        ' Shared by all five radio buttons, so sender decides which text is copied.
        rb = CType(sender, RadioButton)
        Me.tbValue.Text = rb.Text
    End Sub


    ''' <summary>
    ''' Sets the value in the "value" textbox when a a listbox selection changes
    ''' </summary>
    Private Sub lbValues_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbValues.SelectedIndexChanged
        ' Cleared first so that a removed selection leaves the box empty rather than keeping the
        ' old value.
        Me.tbValue.Text = ""
        If (Me.lbValues.SelectedIndex < 0) Then
            Return
        End If

        Me.tbValue.Text = Me.lbValues.Items(Me.lbValues.SelectedIndex).ToString()
    End Sub

    ''' <summary>
    ''' Sets the value in the "value" TrackValue.
    ''' </summary>
    Private Sub tbValues_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbValues.ValueChanged
        ' TrackBar values are always integers, even for a Double range.
        Me.tbValue.Text = Me.tbValues.Value.ToString()
    End Sub

End Class
