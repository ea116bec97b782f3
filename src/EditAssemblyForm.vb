' Provides a form for editing an open SolidWorks assembly. It lists the components, then replaces,
' deletes or re-states the checked ones and assigns them materials from a .sldmat material
' database. Each list row carries the component's data in fixed sub-item columns: 1 holds the
' level, 3 the suppression state, 4 the display state, 5 the referenced configuration, 6 the
' material, 8 the selection name and 9 the model path. After every edit the form rebuilds the
' model and calls Part_Syutoku(Me). Checking rows drives the combo boxes, and the category and
' material combos are filled from an XmlDocument that is loaded when the form opens or when a
' database is picked.
Option Explicit On
Imports System.IO
Imports System.Text
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Xml
Imports VB = Microsoft.VisualBasic


Public Class EditAssemblyForm
    ''' <summary>
    ''' Set to True at the start of Load, before the process check can close the form.
    ''' </summary>
    Private CheckResult As Boolean
    '**********************************************************
    Private Class ComboBoxItem
        Private _Name As String
        Private _Path As String
        Public Sub New(ByVal Name As String, ByVal Path As String)
            Me._Name = Name
            Me._Path = Path
        End Sub
        Public ReadOnly Property Path() As String
            Get
                Return Me._Path
            End Get
        End Property
        Public ReadOnly Property Name() As String
            Get
                Return Me._Name
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    '**********************************************************

    'Option File Last Load File Location
    Friend MyDBName As String = Nothing
    Friend MyDBPath As String = Nothing
    Friend DBName As String = Nothing
    Friend iniFile As String = Nothing
    Friend AppPath As String = Nothing 'Application Path
    Friend swApp As SldWorks 'SolidWorks Application
    Friend vMatDBarr = Nothing
    Friend vMatDB = Nothing
    Friend swModel As ModelDoc2 = Nothing
    Friend oModelDocExt As ModelDocExtension = Nothing
    'Option file location & variables
    Friend OptionFileLoc As String = Nothing
    Friend OptionSplit() As String = Nothing
    Friend OptionCount As Integer = Nothing
    Friend ColumnHead0 As Integer
    Friend ColumnHead1 As Integer
    Friend ColumnHead2 As Integer
    Friend ColumnHead3 As Integer
    Friend Loc_X As Integer
    Friend Loc_Y As Integer
    Friend Loc_Width As Integer
    Friend Loc_Height As Integer

    'For ファイルの構成部品取得
    Friend swFeatMgr As FeatureManager
    Friend swFeats
    Friend FeatLength As Integer
    Friend i As Integer
    Friend retSubF As Integer
    Friend swFeat As Feature
    Friend FeatName As String
    Friend TypeName As String
    Friend SubTypeName As String
    Friend swSubFeat As Feature
    Friend CheckBox As Boolean = False
    Friend PartName As String = Nothing
    Friend ConfigName As String = Nothing
    Friend MaterialName As String = Nothing
    Friend BeforeChangeMat As New ArrayList 'As String
    '

    Friend j As Long = 0

    ''' <summary>
    ''' Parsed contents of the chosen .sldmat file. It is created empty in Load, so the category
    ''' handler can query it even when no file was read, which yields no classifications.
    ''' </summary>
    Private materialData As XmlDocument
    ''' <summary>
    ''' Distinct non-blank materials (column 6) of the checked rows, rebuilt on every check change.
    ''' </summary>
    Private SelectMaterial As New HashSet(Of String)
    ''' <summary>
    ''' Material names of the selected category, used to fill ComboBoxMaterial. Being a set, a name
    ''' found under several matching classifications is listed once.
    ''' </summary>
    Private FileMaterial As New HashSet(Of String)

    '- iniファイル定義
    Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String,
                                                ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder,
                                                ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Declared without Auto, so its strings are marshalled as ANSI, while the Auto declarations
    ''' use the platform's character width.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String,
                                                ByVal lpString As String, ByVal lpFileName As String) As Integer
    Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String,
                                                ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Declare Auto Function GetPrivateProfileSection Lib "KERNEL32.DLL" (ByVal appName As String, ByVal returnedString As String,
                                                ByVal bufferSize As Integer, ByVal fileName As String) As Integer
    '-

    Public Sub New()
        InitializeComponent()
        ' ButtonApply has no Handles clause, so this is its only wiring; adding Handles as well
        ' would run the apply twice per click.
        AddHandler ButtonApply.Click, AddressOf ButtonApply_Click
    End Sub

    Private Sub ButtonFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFilter.Click
        '絞込み実行時
        Part_Syutoku(Me)
    End Sub

    Private Sub ButtonUnFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUnFilter.Click
        '絞込み解除時
        TextBoxSearchText.Text = ""
        CheckBoxExactMatch.Checked = False
        CheckBoxCaseSensitive.Checked = False
        ' Clearing the search box and both check boxes before calling Part_Syutoku(Me) gives it no
        ' filter to apply.
        Part_Syutoku(Me)
    End Sub

    Private Sub ListViewComponents_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles ListViewComponents.ItemSelectionChanged
        '構成部品クリック時
        '選択した構成部品を3Dモデル側で選択
        Dim ComponentName As String
        ' The selection is rebuilt from scratch so that it mirrors exactly the rows highlighted in
        ' the list.
        swModel.ClearSelection()
        For Each selItem As ListViewItem In ListViewComponents.SelectedItems
            ComponentName = selItem.SubItems(8).Text
            ' Append is True so that several highlighted rows stay selected together; a row whose
            ' column-8 name does not resolve is skipped.
            If Not swModel.Extension.SelectByID2(ComponentName, "COMPONENT", 0, 0, 0, True, 0, Nothing, 0) Then Continue For
            Dim swSelMgr As SelectionMgr = CType(swModel.SelectionManager, SelectionMgr)
            Dim swSelData As SelectData = swSelMgr.CreateSelectData
            ' Index 1 with mark -1 takes the first object in the selection regardless of mark,
            ' which is then selected again with Append True.
            Dim swComp As Component2 = swSelMgr.GetSelectedObject6(1, -1)
            swComp.Select4(True, swSelData, False)
        Next
    End Sub

    Private Sub ButtonMaterialDatabaseRef_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonMaterialDatabaseRef.Click

        Dim materialArr As Object = Ckit.swApplication.GetMaterialDatabases
        Dim fileDialog As New OpenFileDialog
        fileDialog.Filter = "材料データベース (*.sldmat)|*.sldmat"

        If fileDialog.ShowDialog() = DialogResult.OK Then

            Dim isListed = False

            ' The picked file is accepted only if SolidWorks already lists it among its material
            ' databases. The comparison ignores case, so C:\A.SLDMAT matches c:\a.sldmat.
            For i As Integer = 0 To UBound(materialArr)
                If materialArr(i).ToString.ToUpper = fileDialog.FileName.ToUpper Then
                    isListed = True
                    Exit For
                End If
            Next
            If isListed = False Then
                MessageBox.Show("この材料ライブラリは選択できません", "アセンブリ構成編集ツール")
            Else
                '材料データベースのパスを表示
                Me.TextBoxMaterialDatabase.Text = fileDialog.FileName

                ' Saving the path lets Load reopen the same database the next time the form opens.
                fncWriteValueString(INI_SECTION_SETTINGS, INI_KEY_LAST_MATERIAL_DIALOG_PATH, TextBoxMaterialDatabase.Text, GetIniFilePath)

                If File.Exists(TextBoxMaterialDatabase.Text) = True Then
                    materialData.Load(TextBoxMaterialDatabase.Text)
                    Dim classifications As XmlNodeList = materialData.SelectNodes("//classification")
                    ComboBoxCategory.Items.Clear()
                    ' The leading blank category means "no category"; choosing it empties the
                    ' material list.
                    ComboBoxCategory.Items.Add("")
                    For Each classification As XmlNode In classifications
                        ComboBoxCategory.Items.Add(classification.Attributes("name").InnerText)
                    Next
                    ComboBoxCategory.Text = ""
                    ComboBoxMaterial.Text = ""
                End If

            End If

        End If

    End Sub
    Private Sub ComboBoxCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxCategory.SelectedIndexChanged

        ' The current material is remembered so that it can be restored if the new list still
        ' contains it.
        Dim value As String = ComboBoxMaterial.Text

        ' With no category, FileMaterial is emptied, so ComboMaterialAdd leaves only the blank
        ' entry.
        If ComboBoxCategory.Text = "" Then
            ComboBoxMaterial.Items.Clear()
            FileMaterial.Clear()
            ComboMaterialAdd()
        Else
            ' Classifications are matched by their name attribute. The search covers every
            ' classification element in the document, so two of the same name merge into one list.
            Dim classifications = materialData.SelectNodes("//classification").Cast(Of XmlElement).Where(Function(c) c.GetAttribute("name") = ComboBoxCategory.Text).ToList()
            If classifications.Count = 0 Then
                ' An unknown category returns here, leaving the previous material list and text
                ' untouched.
                Exit Sub
            Else
                FileMaterial.Clear()
                For Each classification As XmlNode In classifications
                    For Each material As XmlNode In classification.SelectNodes("material")
                        FileMaterial.Add(material.Attributes("name").InnerText)
                    Next
                Next

                Me.ComboBoxMaterial.Items.Clear()
                ComboMaterialAdd()
            End If
        End If

        ' For example, if "Steel" was chosen and the new category also lists "Steel", it stays
        ' selected; otherwise the material combo keeps whatever text the rebuild left.
        If IsAlreadyValue(ComboBoxMaterial, value) Then
            ComboBoxMaterial.Text = value
        End If
    End Sub
    ''' <summary>
    ''' Scans the items in order and stops at the first equal one. An empty combo returns False.
    ''' </summary>
    Private Function IsAlreadyValue(ByVal cmb As ComboBox, ByVal Value As String) As Boolean
        For i As Integer = 0 To cmb.Items.Count - 1
            If cmb.Items(i) = Value Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub ButtonReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonReplace.Click


        If ListViewComponents.CheckedItems.Count = 0 Then
            MsgBox("構成部品が選択されていません。", , "アセンブリ構成編集ツール")
        Else
            Dim fileDialog As FileDialog = New OpenFileDialog
            fileDialog.Filter = "部品 (*.sldprt)|*.sldprt|ｱｾﾝﾌﾞﾘ (*.sldasm)|*.sldasm"
            ' The dialog result is not checked; cancelling leaves FileName empty, which the Trim
            ' test below catches.
            fileDialog.ShowDialog()

            Dim ComponentPath As String = fileDialog.FileName
            Dim swModel As ModelDoc2
            Dim swConfigName As String = Nothing
            Dim loopCounter As Integer
            Dim totalFiles As Integer
            Dim boolstatus As Boolean
            Dim retbool As Boolean 'component retur bool value
            Dim ComponentName As String = Nothing
            Dim asmMaterialName As String
            Dim QRet As Boolean = True

            swModel = CType(Ckit.swApplication.ActiveDoc, ModelDoc2)
            Dim swSelMgr As SelectionMgr = swModel.SelectionManager

            ' Cancelled or blank path: nothing is replaced and the list is not refreshed.
            If Trim(ComponentPath) = "" Then Exit Sub

            totalFiles = ListViewComponents.Items.Count
            For loopCounter = 0 To totalFiles - 1

                ' Column 1 holds the row's level as text, so Int converts it; non-numeric text
                ' would raise an error here.
                Dim nFileLevel As Integer = Int(ListViewComponents.Items(loopCounter).SubItems(1).Text)
                ' Every assembly row, checked or not, records its column-6 text in LevelPart at
                ' its level. This happens in list order, so later rows overwrite earlier ones of
                ' the same level.
                If UCase(VB.Strings.Right(ListViewComponents.Items(loopCounter).Text, 7)) = ".SLDASM" Then
                    asmMaterialName = ListViewComponents.Items(loopCounter).SubItems(6).Text
                    LevelPart(nFileLevel) = asmMaterialName
                End If
                If ListViewComponents.Items(loopCounter).Checked = True Then

                    ' QRet makes the confirmation appear once, on the first checked row; answering
                    ' No stops before anything is replaced.
                    If QRet Then
                        If MsgBox("チェックが入った構成部品を置き換えます。合致や参照などのエラーが発生する可能性があります。よろしいですか？", [MsgBoxStyle].YesNo, "アセンブリ構成編集ツール") = MsgBoxResult.No Then
                            Exit Sub
                        Else
                            QRet = False
                        End If
                    End If

                    ComponentName = ListViewComponents.Items(loopCounter).SubItems(8).Text

                    boolstatus = swModel.Extension.SelectByID2(ComponentName, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
                    ' Rows whose name no longer resolves in the model are skipped, not reported.
                    If boolstatus = False Then Continue For

                    Dim Component As Component2 = CType(swSelMgr.GetSelectedObject6(1, 0), Component2)
                    ' The current configuration is read first so that the replacement keeps using
                    ' the same configuration name.
                    swConfigName = Component.ReferencedConfiguration

                    '選択をクリアする
                    Component.Select2(False, 1)

                    ' The component is selected again on its own, because the replace call acts on
                    ' the current selection.
                    retbool = swModel.Extension.SelectByID2(ComponentName, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)

                    If retbool = True Then
                        ' The call is late-bound through CObj. The False and True arguments ask
                        ' SolidWorks to replace only the selected instance and to try to reattach
                        ' its mates.
                        retbool = CObj(swModel).ReplaceComponents(ComponentPath, swConfigName, False, True)
                    End If

                End If
            Next

            ' A single rebuild runs after all the replacements.
            swModel.EditRebuild3()

            DialogResult1 = True
            Part_Syutoku(Me)

        End If

    End Sub

    Private Sub ButtonDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDelete.Click


        Dim swModel As ModelDoc2
        Dim ComponentName As String

        Dim Dresult As Object
        Dim Boolstatus As Boolean

        Dim totalFiles As Integer
        Dim i As Integer
        Dim asmMaterialName As String
        Dim QRet As Boolean = True

        ' From here on any runtime error is ignored and execution continues with the next
        ' statement. A failed delete or rebuild therefore goes unreported.
        On Error Resume Next

        swModel = CType(Ckit.swApplication.ActiveDoc, ModelDoc2)

        Dim swSelMgr As SelectionMgr = swModel.SelectionManager

        totalFiles = ListViewComponents.Items.Count
        i = 0

        If ListViewComponents.CheckedItems.Count = 0 Then
            Dresult = MsgBox("構成部品が選択されていません。", , "アセンブリ構成編集ツール")
            ' Jumps to the TOKEN label at the end, so the list is not refreshed when nothing is
            ' checked.
            GoTo TOKEN
        End If


        For i = 0 To totalFiles - 1

            ' The same LevelPart bookkeeping as in the replace handler runs for every assembly
            ' row.
            Dim nFileLevel As Integer = Int(ListViewComponents.Items(i).SubItems(1).Text)
            If UCase(VB.Strings.Right(ListViewComponents.Items(i).Text, 7)) = ".SLDASM" Then
                asmMaterialName = ListViewComponents.Items(i).SubItems(6).Text
                LevelPart(nFileLevel) = asmMaterialName
            End If

            If ListViewComponents.Items(i).Checked = True Then
                If QRet Then
                    Dresult = MsgBox("チェックが入った構成部品を削除を実行します。合致や参照などのエラーが発生する可能性があります。よろしいですか？", [MsgBoxStyle].YesNo, "アセンブリ構成編集ツール")
                    If Dresult = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        QRet = False
                    End If
                End If

                ComponentName = ListViewComponents.Items(i).SubItems(8).Text
                Boolstatus = swModel.Extension.SelectByID2(ComponentName, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)

                If Boolstatus = True Then
                    ' EditDelete acts on the component just selected; rows that cannot be selected
                    ' are left alone.
                    swModel.EditDelete()
                End If

                ' Rebuilding after each deletion keeps the model consistent before the next name
                ' is looked up; a final rebuild follows the loop.
                swModel.EditRebuild3()

            End If

        Next

        swModel.EditRebuild3()
        Part_Syutoku(Me)
TOKEN:
    End Sub

    ''' <summary>
    ''' Sets each choice that is not blank on every checked component. The state goes first, so a
    ''' component just resolved takes the rest. The material is set on part rows only.
    ''' </summary>
    Private Sub ButtonApply_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Nothing is touched unless at least one row is checked.
        If ListViewComponents.CheckedItems.Count = 0 Then
            MsgBox("構成部品が選択されていません。", , "アセンブリ構成編集ツール")
            Exit Sub
        End If

        Dim swModel As ModelDoc2 = CType(Ckit.swApplication.ActiveDoc, ModelDoc2)
        Dim swSelMgr As SelectionMgr = swModel.SelectionManager

        For Each item As ListViewItem In ListViewComponents.CheckedItems
            If Not swModel.Extension.SelectByID2(item.SubItems(8).Text, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0) Then Continue For
            Dim Component As Component2 = CType(swSelMgr.GetSelectedObject6(1, 0), Component2)

            ' The state text must match one of these three labels exactly; a blank or other text
            ' leaves the suppression unchanged.
            Select Case ComboBoxState.Text
                Case "解除済み(通常)"
                    Component.SetSuppression2(swComponentSuppressionState_e.swComponentFullyResolved)
                Case "ライトウェイト"
                    Component.SetSuppression2(swComponentSuppressionState_e.swComponentLightweight)
                Case "抑制"
                    Component.SetSuppression2(swComponentSuppressionState_e.swComponentSuppressed)
            End Select

            ' The display combo is disabled whenever any checked row is suppressed, so visibility
            ' is only set when none are.
            If ComboBoxDisplayState.Enabled Then
                Select Case ComboBoxDisplayState.Text
                    Case "表示"
                        Component.Visible = 1
                    Case "非表示"
                        Component.Visible = 0
                End Select
            End If

            ' A blank configuration choice leaves each component on its current configuration.
            If ComboBoxConfiguration.Enabled AndAlso ComboBoxConfiguration.Text <> "" Then
                Component.ReferencedConfiguration = ComboBoxConfiguration.Text
            End If

            ' TryCast yields Nothing for assembly components or when no PartDoc is loaded, so
            ' these are skipped for the material step.
            Dim part As PartDoc = TryCast(Component.GetModelDoc2, PartDoc)
            If ComboBoxMaterial.Text <> "" AndAlso part IsNot Nothing Then
                ' The material goes to the configuration the component references at this point,
                ' after the configuration change above. The database is identified by the path
                ' shown in the text box.
                part.SetMaterialPropertyName2(Component.ReferencedConfiguration, TextBoxMaterialDatabase.Text, ComboBoxMaterial.Text)
            End If
        Next

        swModel.EditRebuild3()
        Part_Syutoku(Me)

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires for each single check change, but always recounts every row, so the controls reflect
    ''' the whole checked set.
    ''' </summary>
    Private Sub ListViewComponents_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListViewComponents.ItemChecked

        Dim intCheckedOfRowCount As Integer = 0
        Dim isSuppressionState As Boolean = False

        SelectMaterial = New HashSet(Of String)()
        For Each listViewItem As ListViewItem In Me.ListViewComponents.Items

            If listViewItem.Checked Then
                intCheckedOfRowCount += 1
                ' One suppressed checked row is enough to disable the display and configuration
                ' combos.
                If listViewItem.SubItems(3).Text = "抑制" Then
                    isSuppressionState = True
                End If


                If listViewItem.SubItems(6).Text <> "" Then
                    SelectMaterial.Add(listViewItem.SubItems(6).Text)
                End If
            End If

        Next

        ' The category text is reset below, but FileMaterial is not cleared, so the material list
        ' is rebuilt with the previous category's names.
        ComboBoxMaterial.Items.Clear()

        ComboMaterialAdd()

        ComboBoxCategory.Text = ""
        ComboBoxMaterial.Text = ""


        ' State and display are shown only when exactly one row is checked. In that case they are
        ' read from that row.
        If intCheckedOfRowCount = 1 Then
            ComboBoxState.Text = ListViewComponents.CheckedItems(0).SubItems(3).Text
        Else
            ComboBoxState.Text = ""
        End If

        If isSuppressionState Then
            ComboBoxDisplayState.Enabled = False
        Else
            ComboBoxDisplayState.Enabled = True

            If intCheckedOfRowCount = 1 Then
                ComboBoxDisplayState.Text = ListViewComponents.CheckedItems(0).SubItems(4).Text
            Else
                ComboBoxDisplayState.Text = ""
            End If

        End If

        SetComboBoxConfiguration(isSuppressionState)


    End Sub

    ''' <summary>
    ''' Adds the blank entry only when the combo is empty, then appends every FileMaterial name. For
    ''' example, an empty combo with FileMaterial {A, B} ends as "", A, B.
    ''' </summary>
    Private Sub ComboMaterialAdd()

        If ComboBoxMaterial.Items.Count = 0 Then
            ComboBoxMaterial.Items.Add("")
        End If

        If FileMaterial.Count > 0 Then


            For Each material As String In FileMaterial
                ' Inserting at Items.Count appends at the end, after the blank entry.
                ComboBoxMaterial.Items.Insert(ComboBoxMaterial.Items.Count, material)
            Next

        End If


    End Sub
    Private Sub ListViewComponents_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListViewComponents.ColumnClick

        ' The comparer reads the column when sorting; its mode for that column comes from
        ' ColumnModes set in Load.
        listViewItemSorter.Column = e.Column

        ListViewComponents.Sort()

    End Sub
    ''' <summary>
    ''' Builds the configuration choices from the names that all checked rows' models have in
    ''' common.
    ''' </summary>
    Private Sub SetComboBoxConfiguration(ByVal isSuppression As Boolean)

        If isSuppression Then
            ComboBoxConfiguration.Enabled = False
        Else
            ComboBoxConfiguration.Enabled = True
        End If

        Dim referencedModelPathList As HashSet(Of String) = New HashSet(Of String)()

        Dim referencedConfigNames As HashSet(Of String) = New HashSet(Of String)()

        For Each listViewItem As ListViewItem In Me.ListViewComponents.Items

            If listViewItem.Checked Then
                ' Column 5 is the configuration each checked row currently uses, and column 9 its
                ' model path; sets keep one entry per value.
                referencedConfigNames.Add(listViewItem.SubItems(5).Text)
                referencedModelPathList.Add(listViewItem.SubItems(9).Text)

            End If

        Next

        If referencedModelPathList.Count = 0 Then
            ' With no checked rows only the selection is cleared; the items from the previous
            ' check set stay in the list.
            ComboBoxConfiguration.SelectedIndex = -1

        Else

            Dim model As AssemblyDoc = CType(swApp.ActiveDoc, AssemblyDoc)

            Dim list As HashSet(Of String) = New HashSet(Of String)()

            ' GetComponents(False) returns components from every level, so models nested in
            ' subassemblies are matched too.
            GetIntersectConfigNames(model.GetComponents(False), referencedModelPathList, list)

            ComboBoxConfiguration.Items.Clear()

            If list.Count = 0 Then
                ComboBoxConfiguration.Text = ""
            ElseIf list.Count = 1 Then
                ' A single common configuration is both offered and selected.
                ComboBoxConfiguration.Items.Add(list.FirstOrDefault)
                ComboBoxConfiguration.Text = list.FirstOrDefault
            Else

                For Each itemConfigName As String In list
                    ' ConfigName ends up holding the last name enumerated from the set.
                    Me.ConfigName = itemConfigName
                    Me.ComboBoxConfiguration.Items.Add(itemConfigName)
                Next

                ' A configuration is preselected only when all checked rows use the same one;
                ' mixed rows leave the text blank.
                If referencedConfigNames.Count = 1 Then
                    Me.ComboBoxConfiguration.Text = referencedConfigNames.FirstOrDefault
                Else
                    Me.ComboBoxConfiguration.Text = ""

                End If

            End If


        End If
    End Sub
    ''' <summary>
    ''' Intersects the configuration names of every model whose path is in referencedModelPathList.
    ''' The ByRef seeded flag carries across recursive calls: the first model found fills the set,
    ''' and each later one narrows it. For example, {Default, Long} followed by {Default, Short}
    ''' gives {Default}.
    ''' </summary>
    Private Sub GetIntersectConfigNames(ByVal components As Object, _
  ByVal referencedModelPathList As HashSet(Of String), _
  ByVal configNameList As HashSet(Of String), Optional ByRef seeded As Boolean = False)

        ' No paths means nothing to match, so the set is left as passed.
        If referencedModelPathList.Count = 0 Then
            Return
        End If

        Try
            For Each component As Component2 In components
                If (component.GetModelDoc2 IsNot Nothing) AndAlso _
                  referencedModelPathList.Contains(component.GetModelDoc2.GetPathName) Then
                    Dim configNames As Object = component.GetModelDoc2.GetConfigurationNames


                    If configNames IsNot Nothing Then
                        If Not seeded Then
                            seeded = True
                            For Each cfgName As String In configNames
                                configNameList.Add(cfgName)
                            Next
                        Else
                            ' GetConfigurationNames returns a string array, which the cast lets
                            ' IntersectWith use directly.
                            configNameList.IntersectWith(DirectCast(configNames, IEnumerable(Of String)))

                        End If

                        If configNameList.Count = 0 Then
                            ' Once the intersection is empty no model can add names back, so the
                            ' search stops early.
                            Return
                        End If
                    End If
                End If

                If (component.GetModelDoc2 IsNot Nothing) AndAlso _
                  (CType(component.GetModelDoc2, ModelDoc2).GetType = _
                    swDocumentTypes_e.swDocASSEMBLY) Then
                    ' Children of assembly components are searched with the same set and flag.
                    Me.GetIntersectConfigNames(
                      component.GetChildren, referencedModelPathList, configNameList, seeded)

                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

    Private listViewItemSorter As ListViewItemComparer

    Private Sub EditAssemblyForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckResult = True
        Dim ProcessCheck As Integer = 1
        ProcessCheck = ProcessCount("SLDWORKS")
        ' The form runs only when exactly one SLDWORKS process exists; none or several close it at
        ' once.
        If ProcessCheck > 1 Or ProcessCheck <= 0 Then
            MessageBox.Show("このﾏｼﾝで複数 SolidWorksｾｸｼｮﾝが起動されています。" & vbCrLf & "SolidWorksｾｸｼｮﾝを確認してください。", "アセンブリ構成編集ツール", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If

        materialData = New XmlDocument()

        Try
            ' Restores the database last saved by the browse handler; a missing file just leaves
            ' the combos empty.
            Dim MaterialDialog As String = fncSysIniRead(INI_SECTION_SETTINGS, INI_KEY_LAST_MATERIAL_DIALOG_PATH, GetIniFilePath, "")

            If File.Exists(MaterialDialog) = True Then
                TextBoxMaterialDatabase.Text = MaterialDialog
                materialData.Load(TextBoxMaterialDatabase.Text)
                Dim classifications As XmlNodeList = materialData.SelectNodes("//classification")
                ComboBoxCategory.Items.Add("")
                For Each classification As XmlNode In classifications
                    ComboBoxCategory.Items.Add(classification.Attributes("name").InnerText)
                Next
                ComboBoxCategory.Text = ""
                ComboBoxMaterial.Text = ""
            End If
        Catch EX As Exception
            ' A file that exists but fails to parse as XML ends up here.
            MessageBox.Show("iniファイル内の[MaterialDialog]記述内容を確認して下さい。", "アセンブリ構成編集ツール", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.MaximizeBox = False
        Me.MinimizeBox = False

        swApp = Ckit.swApplication
        swModel = CType(swApp.ActiveDoc, ModelDoc2)
        swFeatMgr = swModel.FeatureManager
        ' The top-level feature list and its length are kept in fields.
        swFeats = swFeatMgr.GetFeatures(False)
        FeatLength = swFeats.length
        Dim suppressComponent As Object = Nothing
        Dim suppressionList As ArrayList = New ArrayList

        Dim swConfMgr As ConfigurationManager = Nothing
        swConfMgr = swModel.ConfigurationManager
        Dim swConfig As Configuration = Nothing
        swConfig = swConfMgr.ActiveConfiguration
        Dim swRootComp As Component2 = Nothing
        ' The root component is fetched from the active configuration with resolved components.
        swRootComp = swConfig.GetRootComponent3(True)

        Try
            ' GetComponents(True) returns only top-level components; an assembly with none yields
            ' Nothing and the form closes.
            suppressComponent = CType(swModel, AssemblyDoc).GetComponents(True)

            If suppressComponent IsNot Nothing Then


                Dim compIndex As Long
                Dim swComp As Component2
                For compIndex = 0 To UBound(suppressComponent)
                    swComp = suppressComponent(compIndex)
                    ' Names of components suppressed in the active configuration are collected
                    ' into a list local to this method.
                    If swConfig.GetComponentSuppressionState(swComp.Name) Then
                        suppressionList.Add(swComp.Name)
                    End If
                Next
            Else

                MessageBox.Show("実行が出来ません。" & vbCrLf & "このアセンブリ構成は子部品がありません。", "アセンブリ構成編集ツール", _
                     MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Me.Close()
                Exit Sub

            End If
            ' Runs only when components exist; any error here is caught and ignored, so the form
            ' still opens.
            Part_Syutoku(Me)

            'Option Last checked
        Catch ex As Exception


        End Try

        listViewItemSorter = New ListViewItemComparer()

        ' The array holds seven modes for columns 0 to 6: column 0 is sorted as text, columns 1
        ' and 2 as integers, and the rest as text.
        listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode(6) {ListViewItemComparer.ComparerMode.[String], ListViewItemComparer.ComparerMode.Integer, ListViewItemComparer.ComparerMode.Integer, _
            ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
            ListViewItemComparer.ComparerMode.String}

        ListViewComponents.ListViewItemSorter = listViewItemSorter

    End Sub
    ''' <summary>
    ''' Returns the number of running processes whose name equals ProcessName. Processes that
    ''' fail during enumeration are not counted.
    ''' </summary>
    Function ProcessCount(ByVal ProcessName As String) As Integer
        ' 引数で指定された名前のプロセスの数を返す
        Dim i As Integer = 0
        ' Re-reading each match by Id throws if the process has exited since enumeration, so such
        ' processes are dropped by the Catch.
        Dim p As Process
        For Each p In Process.GetProcesses
            Try
                If p.ProcessName = ProcessName Then
                    'プロセスＩＤを取得する
                    p = Process.GetProcessById(p.Id)
                    i = i + 1
                End If
            Catch
            End Try
        Next
        ' For example, one running SLDWORKS returns 1, which is the only count Load accepts.
        ProcessCount = i
    End Function
End Class
