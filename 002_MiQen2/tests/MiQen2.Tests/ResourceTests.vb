Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' Checks that texts exist for literal ResLang keys found in the sources, for the main form after
''' LoadResStrings, and for the names loaded into MySMA.
''' </summary>
Public Class ResourceTests

    ''' <summary>
    ''' The program's sources, under the repository root that RepoFolder climbs to.
    ''' </summary>
    Private Shared Function SourceFolder() As String
        Return Path.Combine(RepoFolder(), "002_MiQen2", "src")
    End Function

    <Fact>
    Public Sub EveryLiteralResLangKeyInTheCodeHasAText()
        ' A SortedSet drops repeated keys and lists any missing ones in sorted order in the
        ' failure message.
        Dim keys As New SortedSet(Of String)
        For Each file As String In Directory.GetFiles(SourceFolder(), "*.vb", SearchOption.AllDirectories)
            ' Only literal keys are found: a call whose argument is a variable or an expression,
            ' or a key containing a quote, does not match this pattern.
            For Each m As Match In Regex.Matches(IO.File.ReadAllText(file), "ResLang\.GetString\(""([^""]*)""\)")
                keys.Add(m.Groups(1).Value)
            Next
        Next
        ' A lower bound on the keys found, so a wrong folder or a pattern that matches nothing
        ' cannot pass with an empty set.
        Assert.True(keys.Count > 400, "only " & keys.Count & " keys found")

        ' A key whose text is Nothing or an empty string counts as missing.
        Dim missing = keys.Where(Function(k) String.IsNullOrEmpty(xb_Deklaracije.ResLang.GetString(k))).ToList()
        Assert.True(missing.Count = 0, "keys without a text: " & String.Join(", ", missing))
    End Sub

    ' Every control and tool strip item of a form, menus and drop-downs included.
    Private Shared Iterator Function Elements(ByVal ctl As Control) As IEnumerable(Of Object)
        ' Depth-first: each control comes before its tool strip items and list view column
        ' headers, and these come before the control's own children.
        For Each c As Control In ctl.Controls
            Yield c
            If TypeOf c Is ToolStrip Then
                For Each item As ToolStripItem In CType(c, ToolStrip).Items
                    For Each i In Items(item)
                        Yield i
                    Next
                Next
            End If
            ' Column headers are not controls, so the Controls walk alone would never reach them.
            If TypeOf c Is ListView Then
                For Each h As ColumnHeader In CType(c, ListView).Columns
                    Yield h
                Next
            End If
            ' The child controls of a ToolStrip are walked here too, after its items.
            For Each e In Elements(c)
                Yield e
            Next
        Next
    End Function

    Private Shared Iterator Function Items(ByVal item As ToolStripItem) As IEnumerable(Of Object)
        ' Each item comes before the items of its drop-down, down to any depth.
        Yield item
        If TypeOf item Is ToolStripDropDownItem Then
            For Each child As ToolStripItem In CType(item, ToolStripDropDownItem).DropDownItems
                For Each i In Items(child)
                    Yield i
                Next
            Next
        End If
    End Function

    Private Shared Function TextOf(ByVal o As Object) As String
        ' Late binding reads Text from any element, whether control, tool strip item or column
        ' header; a Nothing text gives an empty string.
        Return If(CallByName(o, "Text", CallType.Get), "").ToString()
    End Function

    Private Shared Function ToolTipOf(ByVal o As Object) As String
        ' Only tool strip items are checked for a tooltip; every other element gives an empty
        ' string, so it never counts as a blank tooltip.
        If TypeOf o Is ToolStripItem Then Return If(CType(o, ToolStripItem).ToolTipText, "")
        Return ""
    End Function

    ' LoadResStrings sets the text of each control and item it reaches from ResLang.GetString(Tag):
    ' a text that was there before and is blank afterwards means a Tag key with no text.
    <Fact>
    Public Sub LoadResStringsLeavesNoTaggedTextOfTheMainFormEmpty()
        ' The form is created but not shown, and Using disposes it at the end.
        Using frm As New MDIForm1()
            Dim tagged As New List(Of Object) From {frm}
            ' Only elements whose Tag is a non-empty string are checked; the form itself is added
            ' first whatever its Tag.
            tagged.AddRange(Elements(frm).Where(Function(o) TypeOf CallByName(o, "Tag", CallType.Get) Is String AndAlso CStr(CallByName(o, "Tag", CallType.Get)) <> ""))
            ' The text and tooltip of each element before LoadResStrings, keyed by the element
            ' itself.
            Dim before = tagged.ToDictionary(Function(o) o, Function(o) New String() {TextOf(o), ToolTipOf(o)})

            Obrazec.LoadResStrings(frm)

            Dim empty As New List(Of String)
            For Each o In tagged
                Dim tag As String = CStr(CallByName(o, "Tag", CallType.Get))
                ' Text that was empty before is not checked, and text that is only whitespace
                ' after LoadResStrings counts as blank.
                If before(o)(0) <> "" AndAlso TextOf(o).Trim() = "" Then empty.Add(tag & " (Text)")
                If before(o)(1) <> "" AndAlso ToolTipOf(o).Trim() = "" Then empty.Add(tag & " (ToolTipText)")
            Next
            ' A lower bound, so a walk that finds few elements cannot pass trivially.
            Assert.True(tagged.Count > 50, "only " & tagged.Count & " tagged elements")
            Assert.True(empty.Count = 0, "empty after LoadResStrings: " & String.Join(", ", empty))
        End Using
    End Sub

    <Fact>
    Public Sub EveryNameOfTheDeviceDatabaseHasAText()
        ' LoadOnce fills MySMA from the device database once for the whole test run.
        LoadOnce()
        ' Each setting needs both a name and a tooltip; the entry's key is the failure message, so
        ' it names the setting without text.
        Assert.All(MySMA.SettingNames, Sub(Sett) Assert.False(String.IsNullOrEmpty(Sett.Value.Name) Or String.IsNullOrEmpty(Sett.Value.ToolTipText), Sett.Key))
        Assert.All(MySMA.Measurements, Sub(Meas) Assert.False(String.IsNullOrEmpty(Meas.Value.Name) Or String.IsNullOrEmpty(Meas.Value.ShortName), Meas.Key))
        Assert.All(MySMA.MeasurGroups, Sub(Group) Assert.False(String.IsNullOrEmpty(Group.Value.Name), Group.Key))
        ' Every drop-down list in ComboSettings is checked item by item.
        For Each Combo As Dictionary(Of String, ComboItem) In MySMA.ComboSettings
            Assert.All(Combo.Values, Sub(Item) Assert.False(String.IsNullOrEmpty(Item.Text), Item.Key.ToString))
        Next
    End Sub
End Class
