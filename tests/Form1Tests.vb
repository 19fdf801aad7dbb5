' Each test drives a real Form1 on the test thread, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    Private Shared Function ShownForm() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ' Clicks a button of the form while a Timer answers each window that it opens: the save
    ' dialog gets fileName and Save, a message box OK. The answer is posted, since a Timer does
    ' not tick again while its own Tick handler waits in a modal window.
    ' Returns how many windows were answered.
    Private Shared Function ClickAnswering(ByVal form As Form1, ByVal button As String, Optional ByVal fileName As String = "") As Integer
        Dim answered As New HashSet(Of Form)
        Dim answer As Action(Of Form) =
            Sub(window)
                answered.Add(window)
                Dim nameBox = AllControls(window).OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = "")
                If window.Text <> "Save As" Then
                    AllControls(window).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                ElseIf nameBox IsNot Nothing Then
                    nameBox.Text = fileName
                    AllControls(window).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                End If
            End Sub
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each other As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If other IsNot form Then form.BeginInvoke(answer, other)
                                   Next
                               End Sub
        timer.Start()
        CType(form.Controls(button), Button).PerformClick()
        timer.Dispose()
        Return answered.Count
    End Function

    ' Opens the stand-in's windows (see stubs/user32), checks a radio button and clicks GetList.
    Private Shared Function GetList(ByVal form As Form1, ByVal radioButton As String, ByVal windows As String) As Integer
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, windows)
        Environment.SetEnvironmentVariable("USER32_WINDOWS", path)
        CType(form.Controls(radioButton), RadioButton).Checked = True
        GetList = ClickAnswering(form, "Button_GetList")
        File.Delete(path)
    End Function

    Private Const TurfAndPocket As String =
        "#32770|List of Turf Items" & vbLf & "  OK" & vbLf & "  List|Chair|Chair|Chair +|Lamp|Rug|Rug +" & vbLf &
        "#32770|Get from Pocket" & vbLf & "  List|Apple|Key" & vbLf

    <Fact>
    Public Sub StartShowsTitleWithVersionAndIcon()
        Using form = ShownForm()
            Assert.Equal("VZ Contents Grabber v1.00", form.Text)
            Dim expected As New MemoryStream, shown As New MemoryStream
            CType(New Resources.ResourceManager(GetType(Form1)).GetObject("$this.Icon"), Drawing.Icon).Save(expected)
            form.Icon.Save(shown)
            Assert.Equal(expected.ToArray(), shown.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SaveListReplacesTheChosenFileWithTheText()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        File.WriteAllText(path, "an older file, longer than the new text")
        Using form = ShownForm()
            form.Controls("TextBox1").Text = "Chair" & vbNewLine & "Lamp"
            ClickAnswering(form, "Button_SaveList", path)
        End Using
        Assert.Equal("Chair" & vbNewLine & "Lamp" & Environment.NewLine, File.ReadAllText(path))
        File.Delete(path)
    End Sub

    ' Turf (Ungrouped) lists the turf entries one a line; Turf (Grouped) counts runs of equal
    ' entries, one ending in " +" grouping with the plain one; Pocket reads the pocket dialog.
    <Theory>
    <InlineData("RB_Ungrouped", "Chair|Chair|Chair +|Lamp|Rug|Rug +")>
    <InlineData("RB_Grouped", "Chair - (x3)|Lamp|Rug - (x2)")>
    <InlineData("RB_Pocket", "Apple|Key")>
    Public Sub GetListShowsTheChosenDialogsEntries(ByVal radioButton As String, ByVal lines As String)
        Using form = ShownForm()
            GetList(form, radioButton, TurfAndPocket)
            Assert.Equal(lines.Replace("|", vbNewLine), form.Controls("TextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub GetListWithoutTheDialogShowsAnErrorAndKeepsTheText()
        Using form = ShownForm()
            form.Controls("TextBox1").Text = "kept"
            Assert.Equal(1, GetList(form, "RB_Ungrouped", "#32770|Get from Pocket" & vbLf & "  List|Apple" & vbLf))
            Assert.Equal("kept", form.Controls("TextBox1").Text)
        End Using
    End Sub

End Class
