Imports System.IO
Imports SolidWorks.Interop.sldworks

Friend Module Harness
    ReadOnly TestFolder As String = TestContext.CurrentContext.TestDirectory

    ''' <summary>A fresh copy of the sample (so a fresh document in the session); returns its folder.</summary>
    Function CopySample() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        For Each sampleFile As String In Directory.GetFiles(Path.Combine(TestFolder, "sample"))
            File.Copy(sampleFile, Path.Combine(folder, Path.GetFileName(sampleFile)))
        Next
        Return folder
    End Function

    ''' <summary>Makes the document active in this process's session, as the session program does.</summary>
    Function OpenActive(ByVal document As String) As ModelDoc2
        Return New SldWorks().OpenActiveDoc(document)
    End Function

    ''' <summary>Opens the window on the assembly as Ckit.Main does, without its message loop.</summary>
    Function OpenWindow(ByVal document As String) As EditAssemblyForm
        OpenActive(document)
        Ckit.swApplication = CreateObject("SldWorks.Application")
        F_CBlist?.Dispose()
        F_CBlist = New EditAssemblyForm
        F_CBlist.Show()
        Application.DoEvents()
        Return F_CBlist
    End Function

    ''' <summary>Deletes a component in the session, as a user does in SolidWorks while the window is open.</summary>
    Sub DeleteInSession(ByVal selectByIdString As String)
        Dim model As ModelDoc2 = Ckit.swApplication.ActiveDoc
        model.Extension.SelectByID2(selectByIdString, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        model.EditDelete()
    End Sub

    ''' <summary>Opens the window on a fresh copy of the sample.</summary>
    Function OpenWindow() As EditAssemblyForm
        Return OpenWindow(Path.Combine(CopySample(), "Top.SLDASM"))
    End Function

    ''' <summary>The material database of the host's.</summary>
    Function HostDatabase() As String
        Return CType(New SldWorks().GetMaterialDatabases(), String())(0)
    End Function

    ''' <summary>Saves the host's material database as the last one chosen.</summary>
    Sub SaveHostDatabase()
        fncWriteValueString(INI_SECTION_SETTINGS, INI_KEY_LAST_MATERIAL_DIALOG_PATH, HostDatabase(), GetIniFilePath)
    End Sub

    ''' <summary>The rows' columns 0 to 6, one string a row.</summary>
    Function Rows(ByVal form As EditAssemblyForm) As String()
        Return (From item As ListViewItem In form.ListViewComponents.Items
                Select String.Join("|", (From i In Enumerable.Range(0, 7) Select item.SubItems(i).Text))).ToArray()
    End Function

    Function Row(ByVal form As EditAssemblyForm, ByVal componentName As String) As ListViewItem
        Return form.ListViewComponents.Items.Cast(Of ListViewItem).Single(Function(item) item.SubItems(7).Text = componentName)
    End Function

    ''' <summary>
    ''' Runs action while each dialog it opens gets the next answer: a message box the button with
    ''' that text, a file dialog that file name. Returns the message boxes' texts.
    ''' </summary>
    Function Answering(ByVal action As Action, ParamArray answers As String()) As List(Of String)
        Dim messages As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                If dialog Is Nothing Then Return
                Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim answer As String = If(pending.Count > 0, pending.Dequeue(), "Cancel")
                If message IsNot Nothing Then
                    messages.Add(CStr(message.GetValue(dialog)))
                    If answer = "Cancel" Then answer = "OK"
                ElseIf answer <> "Cancel" Then
                    dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = answer
                    answer = "Open"
                End If
                dialog.Controls.OfType(Of Button).First(Function(b) b.Text = answer).PerformClick()
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
        End Try
        Return messages
    End Function
End Module
