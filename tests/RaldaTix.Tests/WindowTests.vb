Imports System.IO
Imports SolidWorks.Interop.sldworks

Public Class StartTests
    <Test>
    Public Sub StartOpensTheWindowOnTheActiveAssembly()
        OpenActive(Path.Combine(CopySample(), "Top.SLDASM"))
        Dim listed As String() = Nothing
        Dim look As EventHandler = Sub()
                                       listed = Rows(F_CBlist)
                                       F_CBlist.Close()
                                   End Sub
        AddHandler Application.Idle, look
        Dim messages As List(Of String)
        Try
            messages = Answering(AddressOf Ckit.Main)
        Finally
            RemoveHandler Application.Idle, look
        End Try
        Assert.That(messages, [Is].Empty)
        Assert.That(listed.Length, [Is].EqualTo(7))
    End Sub

    <Test>
    Public Sub AnAssemblyWithoutComponentsIsRefused()
        Dim empty As String = Path.Combine(CopySample(), "Empty.SLDASM")
        File.WriteAllText(empty, "<assembly><configuration name=""Default""/></assembly>")
        Dim form As EditAssemblyForm = Nothing
        Dim messages = Answering(Sub() form = OpenWindow(empty))
        Assert.That(messages.Single(), Does.StartWith("実行が出来ません。"))
        Assert.That(form.Visible, [Is].False)
    End Sub
End Class

Public Class ListTests
    <Test>
    Public Sub ComponentsAreListedInTreeOrderWithResolvedSubAssembliesBelowTheirRow()
        Dim form = OpenWindow()
        ' As Part_Syutoku lists them, before the column sorter orders them.
        form.ListViewComponents.ListViewItemSorter = Nothing
        Part_Syutoku(form)
        Assert.That(Rows(form), [Is].EqualTo({
            "Bracket.SLDPRT|1|1|解除済み(通常)|表示|Default|AISI 304",
            "SubA.SLDASM|1|1|解除済み(通常)|表示|Default|",
            "Bolt.SLDPRT|2|1|解除済み(通常)|表示|Default|Plain Carbon Steel",
            "Nut.SLDPRT|2|1|解除済み(通常)|表示|Default|",
            "Bracket.SLDPRT|1|2|解除済み(通常)|表示|Long|AISI 304",
            "Cover.SLDPRT|1|1|抑制|表示(抑制中)|Default|",
            "Pin.SLDPRT|1|1|解除済み(通常)|非表示|Default|Plain Carbon Steel"}))
    End Sub

    <Test>
    Public Sub ALightweightSubAssemblyIsNotExpanded()
        Dim form = OpenWindow()
        Dim model As ModelDoc2 = Ckit.swApplication.ActiveDoc
        model.Extension.SelectByID2("SubA-1@Top", "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        CType(model.SelectionManager.GetSelectedObject6(1, 0), Component2).SetSuppression2(1)
        Part_Syutoku(form)
        Assert.That(Rows(form), Has.Member("SubA.SLDASM|1|1|ライトウェイト|表示|Default|"))
        Assert.That(Rows(form), Has.None.StartWith("Bolt.SLDPRT").And.None.StartWith("Nut.SLDPRT"))
    End Sub
End Class

Public Class FilterTests
    Private Function Filter(ByVal form As EditAssemblyForm, ByVal search As String, ByVal exact As Boolean, ByVal caseSensitive As Boolean) As String()
        form.TextBoxSearchText.Text = search
        form.CheckBoxExactMatch.Checked = exact
        form.CheckBoxCaseSensitive.Checked = caseSensitive
        form.ButtonFilter.PerformClick()
        Return (From item As ListViewItem In form.ListViewComponents.Items Select item.SubItems(7).Text).OrderBy(Function(n) n).ToArray()
    End Function

    <Test>
    Public Sub FilterByComponentNameMatchesTheFileName()
        Dim form = OpenWindow()
        Assert.That(Filter(form, "bracket", False, False), [Is].EqualTo({"Bracket-1", "Bracket-2"}))
        Assert.That(Filter(form, "bracket", False, True), [Is].Empty)
        Assert.That(Filter(form, "Brack", True, False), [Is].Empty)
        Assert.That(Filter(form, "BRACKET", True, False), [Is].EqualTo({"Bracket-1", "Bracket-2"}))
        ' The parts of a sub-assembly whose own row is filtered out are still listed.
        Assert.That(Filter(form, "o", False, False), [Is].EqualTo({"Bolt-1", "Cover-1"}))
        Assert.That(Filter(form, "", True, True).Length, [Is].EqualTo(7))
    End Sub

    <Test>
    Public Sub FilterByMaterialNameMatchesTheMaterial()
        Dim form = OpenWindow()
        form.RadioButtonFilterByMaterialName.Checked = True
        Assert.That(Filter(form, "steel", False, False), [Is].EqualTo({"Bolt-1", "Pin-1"}))
        Assert.That(Filter(form, "AISI 304", True, True), [Is].EqualTo({"Bracket-1", "Bracket-2"}))
    End Sub

    <Test>
    Public Sub ClearingTheFilterListsEveryRowAgain()
        Dim form = OpenWindow()
        Filter(form, "Pin", True, True)
        form.ButtonUnFilter.PerformClick()
        Assert.That(form.ListViewComponents.Items.Count, [Is].EqualTo(7))
        Assert.That(form.TextBoxSearchText.Text, [Is].Empty)
        Assert.That(form.CheckBoxExactMatch.Checked Or form.CheckBoxCaseSensitive.Checked, [Is].False)
    End Sub
End Class

Public Class RowTests
    <Test>
    Public Sub SelectedRowsBecomeTheModelsSelection()
        Dim form = OpenWindow()
        Row(form, "Pin-1").Selected = True
        Row(form, "Bolt-1").Selected = True
        Dim selection As SelectionMgr = CType(Ckit.swApplication.ActiveDoc, ModelDoc2).SelectionManager
        Dim selected = {1, 2, 3}.Select(Function(i) selection.GetSelectedObject6(i, -1)).Where(Function(c) c IsNot Nothing)
        Assert.That(selected.Select(Function(c) CType(c, Component2).Name), [Is].EquivalentTo({"Pin-1", "Bolt-1"}))

        ' A row whose component was deleted in SolidWorks meanwhile selects nothing.
        form.ListViewComponents.SelectedItems.Clear()
        DeleteInSession("Pin-1@Top")
        Row(form, "Pin-1").Selected = True
        Assert.That(selection.GetSelectedObject6(1, -1), [Is].Null)
    End Sub

    <Test>
    Public Sub CheckedRowsShowTheirStateAndCommonConfigurations()
        Dim form = OpenWindow()
        Row(form, "Bracket-2").Checked = True
        Assert.That(form.ComboBoxState.Text, [Is].EqualTo("解除済み(通常)"))
        Assert.That(form.ComboBoxDisplayState.Text, [Is].EqualTo("表示"))
        Assert.That(form.ComboBoxConfiguration.Items, [Is].EquivalentTo({"Default", "Long"}))
        Assert.That(form.ComboBoxConfiguration.Text, [Is].EqualTo("Long"))

        Row(form, "Nut-1").Checked = True
        Assert.That(form.ComboBoxState.Text, [Is].Empty)
        Assert.That(form.ComboBoxConfiguration.Items, [Is].EquivalentTo({"Default"}))
        Assert.That(form.ComboBoxDisplayState.Enabled And form.ComboBoxConfiguration.Enabled, [Is].True)

        Row(form, "Cover-1").Checked = True
        Assert.That(form.ComboBoxDisplayState.Enabled Or form.ComboBoxConfiguration.Enabled, [Is].False)

        ' Once one row is left checked, its own state and display are shown.
        Row(form, "Nut-1").Checked = False
        Row(form, "Bracket-2").Checked = False
        Assert.That(form.ComboBoxState.Text, [Is].EqualTo("抑制"))
        Row(form, "Pin-1").Checked = True
        Row(form, "Cover-1").Checked = False
        Assert.That(form.ComboBoxDisplayState.Text, [Is].EqualTo("非表示"))
    End Sub

    <Test>
    Public Sub ClickingAColumnHeaderSortsByItNumbersAsNumbers()
        Dim folder = CopySample()
        Dim top As String = Path.Combine(folder, "Top.SLDASM")
        File.WriteAllText(top, File.ReadAllText(top).Replace("Bracket-2", "Bracket-10").Replace("Pin-1", "Pin-2"))
        Dim form = OpenWindow(top)
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.ListViewComponents, {New ColumnClickEventArgs(2)})
        Assert.That(Rows(form).Select(Function(r) r.Split("|"c)(2)), [Is].EqualTo({"1", "1", "1", "1", "1", "2", "10"}))
    End Sub

    <Test>
    Public Sub CloseClosesTheWindow()
        Dim form = OpenWindow()
        form.ButtonClose.PerformClick()
        Assert.That(form.IsDisposed, [Is].True)
    End Sub
End Class

Public Class MaterialTests
    <Test>
    Public Sub ChosenDatabaseIsSavedAndLoadedBackAtTheNextStart()
        File.Delete(GetIniFilePath)
        Dim database As String = HostDatabase()
        Dim form = OpenWindow()
        Dim messages = Answering(Sub() form.ButtonMaterialDatabaseRef.PerformClick(), database)
        Assert.That(messages, [Is].Empty)
        form.Close()

        form = OpenWindow()
        Assert.That(form.TextBoxMaterialDatabase.Text, [Is].EqualTo(database))
        Assert.That(form.ComboBoxCategory.Items, [Is].EqualTo({"", "Steel", "Aluminium Alloys"}))
    End Sub

    <Test>
    Public Sub ADatabaseThatIsNotTheHostsIsRefused()
        Dim other As String = Path.Combine(CopySample(), "other.sldmat")
        File.Copy(HostDatabase(), other)
        File.Delete(GetIniFilePath)
        Dim form = OpenWindow()
        Dim messages = Answering(Sub() form.ButtonMaterialDatabaseRef.PerformClick(), other)
        Assert.That(messages, [Is].EqualTo({"この材料ライブラリは選択できません"}))
        Assert.That(form.TextBoxMaterialDatabase.Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub ACategoryOffersItsMaterials()
        SaveHostDatabase()
        Dim form = OpenWindow()
        form.ComboBoxCategory.Text = "Steel"
        Assert.That(form.ComboBoxMaterial.Items, [Is].EqualTo({"", "AISI 304", "Plain Carbon Steel", "Cast Carbon Steel"}))
        form.ComboBoxCategory.Text = ""
        Assert.That(form.ComboBoxMaterial.Items, [Is].EqualTo({""}))
    End Sub
End Class

Public Class ChangeTests
    <Test>
    Public Sub NothingCheckedGivesTheMessageAndChangesNothing()
        Dim form = OpenWindow()
        For Each button As Button In {form.ButtonReplace, form.ButtonDelete, form.ButtonApply}
            Assert.That(Answering(AddressOf button.PerformClick), [Is].EqualTo({"構成部品が選択されていません。"}))
        Next
        Assert.That(form.ListViewComponents.Items.Count, [Is].EqualTo(7))
    End Sub

    <Test>
    Public Sub ReplaceSwapsTheCheckedComponentForTheChosenFile()
        Dim folder = CopySample()
        Dim form = OpenWindow(Path.Combine(folder, "Top.SLDASM"))
        Row(form, "Pin-1").Checked = True
        Dim messages = Answering(Sub() form.ButtonReplace.PerformClick(), Path.Combine(folder, "Bolt.SLDPRT"), "Yes")
        Assert.That(messages.Count, [Is].EqualTo(1))
        Assert.That(Rows(form), Has.Member("Bolt.SLDPRT|1|1|解除済み(通常)|非表示|Default|Plain Carbon Steel"))
        Assert.That(Rows(form), Has.None.StartWith("Pin.SLDPRT"))

        ' A row whose component was deleted in SolidWorks meanwhile is passed over.
        DeleteInSession("Cover-1@Top")
        Row(form, "Cover-1").Checked = True
        Answering(Sub() form.ButtonReplace.PerformClick(), Path.Combine(folder, "Bolt.SLDPRT"), "Yes")
        Assert.That(Rows(form), Has.None.StartWith("Cover.SLDPRT"))
    End Sub

    <Test>
    Public Sub DeleteAsksOnceThenDeletesTheCheckedComponents()
        Dim form = OpenWindow()
        Row(form, "Pin-1").Checked = True
        Row(form, "Nut-1").Checked = True
        Assert.That(Answering(Sub() form.ButtonDelete.PerformClick(), "No").Count, [Is].EqualTo(1))
        Assert.That(form.ListViewComponents.Items.Count, [Is].EqualTo(7))

        Assert.That(Answering(Sub() form.ButtonDelete.PerformClick(), "Yes").Count, [Is].EqualTo(1))
        Assert.That(Rows(form), Has.None.StartWith("Pin.SLDPRT").And.None.StartWith("Nut.SLDPRT"))
        Assert.That(form.ListViewComponents.Items.Count, [Is].EqualTo(5))

        ' Deleting the last components leaves the host's preferences as they were.
        Ckit.swApplication.SetUserPreferenceToggle(25, True)
        Ckit.swApplication.SetUserPreferenceToggle(166, True)
        For Each item As ListViewItem In form.ListViewComponents.Items
            item.Checked = True
        Next
        Answering(Sub() form.ButtonDelete.PerformClick(), "Yes")
        Assert.That(form.ListViewComponents.Items, [Is].Empty)
        Assert.That(Ckit.swApplication.GetUserPreferenceToggle(25) And Ckit.swApplication.GetUserPreferenceToggle(166), [Is].True)
    End Sub

    <Test>
    Public Sub ApplySetsTheChosenStateDisplayConfigurationAndMaterial()
        SaveHostDatabase()
        Dim form = OpenWindow()
        Row(form, "Bracket-1").Checked = True
        form.ComboBoxState.Text = "ライトウェイト"
        form.ComboBoxDisplayState.Text = "非表示"
        form.ComboBoxConfiguration.Text = "Long"
        form.ComboBoxCategory.Text = "Aluminium Alloys"
        form.ComboBoxMaterial.Text = "6061 Alloy"
        form.ButtonApply.PerformClick()
        Assert.That(Rows(form), Has.Member("Bracket.SLDPRT|1|1|ライトウェイト|非表示|Long|6061 Alloy"))

        ' A row whose component was deleted in SolidWorks meanwhile is passed over.
        Row(form, "Bracket-1").Checked = True
        DeleteInSession("Bracket-1@Top")
        form.ButtonApply.PerformClick()
        Assert.That(Rows(form), Has.None.StartWith("Bracket.SLDPRT|1|1|"))
    End Sub

    <Test>
    Public Sub ApplyResolvesFirstAndSetsMaterialsOnPartsOnly()
        SaveHostDatabase()
        Dim form = OpenWindow()
        Row(form, "Cover-1").Checked = True
        Row(form, "SubA-1").Checked = True
        form.ComboBoxState.Text = "解除済み(通常)"
        form.ComboBoxCategory.Text = "Steel"
        form.ComboBoxMaterial.Text = "AISI 304"
        form.ButtonApply.PerformClick()
        Assert.That(Rows(form), Has.Member("Cover.SLDPRT|1|1|解除済み(通常)|表示|Default|AISI 304"))
        Assert.That(Rows(form), Has.Member("SubA.SLDASM|1|1|解除済み(通常)|表示|Default|"))
    End Sub
End Class
