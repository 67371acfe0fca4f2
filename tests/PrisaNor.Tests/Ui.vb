Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading

''' <summary>
''' Runs a test body on its own STA thread, as Windows Forms wants, and closes the message boxes
''' that the body opens, recording their texts.
''' </summary>
Public Module Ui

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then
            Throw New Exception(failure.Message, failure)
        End If
    End Sub

    ''' <summary>Runs the action; every message box it shows is closed and its text returned.</summary>
    Public Function CaptureMessages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           texts.Add(MessageText(f))
                                           f.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    Private Function MessageText(ByVal box As Form) As String
        Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field Is Nothing Then Return box.Text
        Return CStr(field.GetValue(box))
    End Function

    ''' <summary>Lets the form's pending messages (paint, timers, posted calls) run.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 100)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While DateTime.Now < until
    End Sub

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>Opens a dialog as the launcher does; it must open without an error message.</summary>
    Public Function Open(Of T As Form)(ByVal make As Func(Of T)) As T
        Dim f As T = Nothing
        Assert.Empty(CaptureMessages(Sub() f = make()))
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>The view as it paints now.</summary>
    Public Function Shot(ByVal v As THB.THBView) As Bitmap
        Dim b As New Bitmap(v.Width, v.Height)
        Using g = Graphics.FromImage(b)
            GetType(Control).GetMethod("OnPaint", Hidden).Invoke(v, {New PaintEventArgs(g, v.ClientRectangle)})
        End Using
        Return b
    End Function

    Public Sub Mouse(ByVal v As THB.THBView, ByVal name As String, ByVal p As Point, Optional ByVal clicks As Integer = 1, Optional ByVal button As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod(name, Hidden).Invoke(v, {New MouseEventArgs(button, clicks, p.X, p.Y, 0)})
    End Sub

    Public Sub Click(ByVal v As THB.THBView, ByVal p As Point, Optional ByVal clicks As Integer = 1)
        Mouse(v, "OnMouseDown", p, clicks)
        Mouse(v, "OnMouseUp", p, clicks)
        Pump(20)
    End Sub

    ''' <summary>Presses one of the buttons the view shows.</summary>
    Public Sub Press(ByVal v As THB.THBView, ByVal button As THB.thbViewButton)
        v.Controls.OfType(Of Button)().First(Function(b) button.Equals(b.Tag)).PerformClick()
    End Sub

    Public Function IsWhite(ByVal c As Color) As Boolean
        Return c.R > 245 AndAlso c.G > 245 AndAlso c.B > 245
    End Function

End Module
