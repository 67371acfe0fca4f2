Imports System.Collections.Generic
Imports System.IO
Imports System.Linq

''' <summary>
''' The same checks run against both launcher forms.
''' </summary>
Public Class LauncherTests

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth first, listing each parent before its children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Sub CheckLauncher(ByVal form As Form)
        form.Show()
        Ui.Pump()
        Dim controls = AllControls(form).ToList()
        Assert.Equal(17, controls.OfType(Of Button)().Count())
        Assert.Equal(2, controls.OfType(Of CheckBox)().Count())
        Dim list = controls.OfType(Of ListBox)().Single()
        Assert.Equal(8, list.Items.Count)
        ' The first project entry is a path relative to the picture folder, which ProjectTests
        ' puts in front of it.
        Assert.Equal("Vancouver\VancouverLocalGdi.thbvp", list.Items(0).ToString())

        ' A double-click with nothing selected reports it instead of opening a viewer.
        list.SelectedIndex = -1
        Dim openForms = Application.OpenForms.Count
        ' OnMouseDoubleClick is protected, so it is raised by reflection without real input.
        Dim raise = GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim texts = Ui.CaptureMessages(Sub() raise.Invoke(list, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)}))
        Assert.Equal({"Please double click on a listbox entry!"}, texts.ToArray())
        ' An unchanged count of open forms shows that no viewer was opened.
        Assert.Equal(openForms, Application.OpenForms.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub VisualBasicLauncherStartsWithItsButtonsAndProjectList()
        Ui.Run(Sub() CheckLauncher(New PrisaNor.FormMain()))
    End Sub

    <Fact>
    Public Sub CSharpLauncherStartsWithItsButtonsAndProjectList()
        Ui.Run(Sub() CheckLauncher(New THBImageDemoCs.FormMain()))
    End Sub

End Class

Public Class UtilsTests

    <Fact>
    Public Sub ToTHBColorPacksRedLowAndAlphaHigh()
        ' Alpha goes in the high byte and red in the low byte: &H80332211 below is alpha 80, blue
        ' 33, green 22, red 11.
        Assert.Equal(&HFF0000FF, PrisaNor.Utils.ToTHBColor(Color.Red))
        Assert.Equal(&H80332211, PrisaNor.Utils.ToTHBColor(Color.FromArgb(&H80, &H11, &H22, &H33)))
        ' The three-value form takes red, green, blue and sets alpha to FF: 102 = &H66, 51 = &H33.
        Assert.Equal(&HFF3366FF, PrisaNor.Utils.ToTHBColor(255, 102, 51))
        Assert.Equal(PrisaNor.Utils.ToTHBColor(1, 2, 3), PrisaNor.Utils.RGB(1, 2, 3))
    End Sub

    <Fact>
    Public Sub SaveToFileOverwritesOnlyWhenAsked()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + ".txt")
        Try
            PrisaNor.Utils.SaveToFile(file, "first", False)
            ' Saving without overwrite onto an existing file throws IOException and keeps the old
            ' text.
            Assert.Throws(Of IOException)(Sub() PrisaNor.Utils.SaveToFile(file, "second", False))
            Assert.Equal("first", PrisaNor.Utils.LoadFile(file))
            PrisaNor.Utils.SaveToFile(file, "third", True)
            Assert.Equal("third", PrisaNor.Utils.LoadFile(file))
        Finally
            ' The temp file is removed even when an assert fails.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub LoadFileOfAMissingFileThrows()
        Assert.Throws(Of FileNotFoundException)(Function() PrisaNor.Utils.LoadFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())))
    End Sub

End Class
