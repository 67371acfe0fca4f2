Imports System.Collections.Generic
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

End Module
