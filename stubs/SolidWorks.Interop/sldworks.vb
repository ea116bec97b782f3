' Stand-in for SolidWorks.Interop.sldworks: SolidWorks is a CAD system that does not run here.
' Its documents are small XML files with the host's extensions, held in memory once opened:
'   <assembly><configuration name="Default"/>
'     <component name="Bracket-1" file="Bracket.SLDPRT" configuration="Default" suppression="2" visible="1"/></assembly>
'   <part material="AISI 304"><configuration name="Default"/></part>
' Only the members that RaldaTix calls are here.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Xml
Imports SolidWorks.Interop.swconst

Namespace SolidWorks.Interop.sldworks

    ''' <summary>
    ''' The session. Every instance in one process shares its documents, active document and
    ''' preference toggles.
    ''' </summary>
    <ProgId("SldWorks.Application")>
    Public Class SldWorks
        Private Shared ReadOnly Documents As New Dictionary(Of String, ModelDoc2)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly Toggles As New Dictionary(Of Integer, Boolean)
        Private Shared Active As ModelDoc2

        ''' <summary>The stand-in's own: opens a document as the active one, as the session program does.</summary>
        Public Function OpenActiveDoc(ByVal FileName As String) As ModelDoc2
            Active = OpenDoc(FileName)
            Return Active
        End Function

        ''' <summary>Opens a file once a session; "\" is a path separator.</summary>
        Friend Shared Function OpenDoc(ByVal FileName As String) As ModelDoc2
            Dim fullName As String = Path.GetFullPath(FileName.Replace("\", "/"))
            Dim doc As ModelDoc2 = Nothing
            If Not Documents.TryGetValue(fullName, doc) Then
                If Path.GetExtension(fullName).ToUpper() = ".SLDASM" Then
                    doc = New AssemblyDoc(fullName)
                Else
                    doc = New PartDoc(fullName)
                End If
                Documents.Add(fullName, doc)
            End If
            Return doc
        End Function

        Public ReadOnly Property ActiveDoc As Object
            Get
                Return Active
            End Get
        End Property

        Public Function GetUserPreferenceToggle(ByVal UserPreferenceValue As Integer) As Boolean
            Dim value As Boolean = False
            Toggles.TryGetValue(UserPreferenceValue, value)
            Return value
        End Function

        Public Sub SetUserPreferenceToggle(ByVal UserPreferenceValue As Integer, ByVal OnFlag As Boolean)
            Toggles(UserPreferenceValue) = OnFlag
        End Sub

        ''' <summary>The .sldmat files in sldmaterials/ beside this library, as full paths of this machine.</summary>
        Public Function GetMaterialDatabases() As Object
            Dim folder As String = Path.Combine(Path.GetDirectoryName(GetType(SldWorks).Assembly.Location), "sldmaterials")
            Return Directory.GetFiles(folder, "*.sldmat")
        End Function
    End Class

    Public Class ModelDoc2
        Friend ReadOnly FullName As String
        Friend ReadOnly Title As String
        Friend ReadOnly Xml As New XmlDocument()
        Friend ReadOnly Selection As New SelectionMgr()

        Friend Sub New(ByVal FullName As String)
            Me.FullName = FullName
            Title = Path.GetFileNameWithoutExtension(FullName)
            Xml.Load(FullName)
        End Sub

        ''' <summary>The full path with "\" separators, as the host gives it.</summary>
        Public Function GetPathName() As String
            Return FullName.Replace("/", "\")
        End Function

        Public Function GetConfigurationNames() As Object
            Return (From c As XmlElement In Xml.DocumentElement.SelectNodes("configuration") Select c.GetAttribute("name")).ToArray()
        End Function

        Public Function GetConfigurationByName(ByVal Name As String) As Object
            If Not CType(GetConfigurationNames(), String()).Contains(Name) Then Return Nothing
            Return New Configuration(Me)
        End Function

        Public Function GetActiveConfiguration() As Object
            Return New Configuration(Me)
        End Function

        Public ReadOnly Property ConfigurationManager As ConfigurationManager
            Get
                Return New ConfigurationManager(Me)
            End Get
        End Property

        Public ReadOnly Property FeatureManager As FeatureManager
            Get
                Return New FeatureManager(Me)
            End Get
        End Property

        Public ReadOnly Property SelectionManager As Object
            Get
                Return Selection
            End Get
        End Property

        Public ReadOnly Property Extension As ModelDocExtension
            Get
                Return New ModelDocExtension(Me)
            End Get
        End Property

        ''' <summary>The features in tree order: "Origin", then those of the document's kind.</summary>
        Friend Overridable Function Features() As List(Of Feature)
            Dim run As New List(Of Feature)
            run.Add(New Feature(run, "Origin", "OriginProfileFeature"))
            Return run
        End Function

        Public Function FirstFeature() As Object
            Return Features()(0)
        End Function

        ''' <summary>The swDocumentTypes_e value of the document.</summary>
        Public Shadows Function [GetType]() As Integer
            If TypeOf Me Is AssemblyDoc Then Return swDocumentTypes_e.swDocASSEMBLY
            Return swDocumentTypes_e.swDocPART
        End Function

        Public Function EditRebuild3() As Boolean
            Return True
        End Function

        Public Sub ClearSelection()
            Selection.Selected.Clear()
        End Sub

        ''' <summary>Deletes each selected component from the assembly that holds it.</summary>
        Public Sub EditDelete()
            For Each comp As Component2 In Selection.Selected
                comp.Owner.Components.Remove(comp)
            Next
            Selection.Selected.Clear()
        End Sub
    End Class

    Public Class AssemblyDoc
        Inherits ModelDoc2

        Friend ReadOnly Components As New List(Of Component2)

        Friend Sub New(ByVal FullName As String)
            MyBase.New(FullName)
            For Each c As XmlElement In Xml.DocumentElement.SelectNodes("component")
                Dim file As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(FullName), c.GetAttribute("file").Replace("\", "/")))
                Components.Add(New Component2(Me, file, c.GetAttribute("name"), c.GetAttribute("configuration"),
                                              CInt(c.GetAttribute("suppression")), CInt(c.GetAttribute("visible"))))
            Next
        End Sub

        Friend Overrides Function Features() As List(Of Feature)
            Dim run As List(Of Feature) = MyBase.Features()
            For Each comp As Component2 In Components
                run.Add(New Feature(run, comp.Name, "Reference"))
            Next
            run.Add(New Feature(run, "Mates", "MateGroup"))
            Return run
        End Function

        ''' <summary>The top-level components, or those of every level; Nothing when there are none.</summary>
        Public Function GetComponents(ByVal ToplevelOnly As Boolean) As Object
            Dim found As New List(Of Object)
            For Each comp As Component2 In Components
                found.Add(comp)
                If Not ToplevelOnly Then
                    Dim model As AssemblyDoc = TryCast(comp.GetModelDoc2(), AssemblyDoc)
                    If model IsNot Nothing Then
                        Dim nested As Object = model.GetComponents(False)
                        If nested IsNot Nothing Then found.AddRange(CType(nested, Object()))
                    End If
                End If
            Next
            If found.Count = 0 Then Return Nothing
            Return found.ToArray()
        End Function

        ''' <summary>
        ''' Points the selected component (and every instance of its file in the same assembly when
        ''' ReplaceAllInstance) at FileName, renamed after the new file with the next free number.
        ''' </summary>
        Public Function ReplaceComponents(ByVal FileName As String, ByVal ConfigName As String, ByVal ReplaceAllInstance As Boolean, ByVal ReAttach As Boolean) As Boolean
            Dim selected As Component2 = TryCast(Selection.GetSelectedObject6(1, -1), Component2)
            If selected Is Nothing Then Return False
            Dim model As ModelDoc2
            Try
                model = SldWorks.OpenDoc(FileName)
            Catch ex As Exception
                Return False
            End Try
            Dim names As String() = CType(model.GetConfigurationNames(), String())
            Dim holder As AssemblyDoc = selected.Owner
            For Each comp As Component2 In holder.Components.Where(Function(c) c Is selected OrElse (ReplaceAllInstance AndAlso c.FileName = selected.FileName)).ToList()
                comp.FileName = model.FullName
                comp.Name = model.Title & "-" & (1 + holder.Components.Select(Function(c) NumberAfter(c.Name, model.Title)).Max())
                comp.ReferencedConfiguration = If(names.Contains(ConfigName), ConfigName, names(0))
            Next
            Return True
        End Function

        Private Shared Function NumberAfter(ByVal Name As String, ByVal Title As String) As Integer
            Dim number As Integer = 0
            If Name.StartsWith(Title & "-") Then Integer.TryParse(Name.Substring(Title.Length + 1), number)
            Return number
        End Function
    End Class

    Public Class PartDoc
        Inherits ModelDoc2

        Private Material As String

        Friend Sub New(ByVal FullName As String)
            MyBase.New(FullName)
            Material = Xml.DocumentElement.GetAttribute("material")
        End Sub

        Friend Overrides Function Features() As List(Of Feature)
            Dim run As List(Of Feature) = MyBase.Features()
            If Material <> "" Then run.Add(New Feature(run, Material, "MaterialFolder"))
            Return run
        End Function

        Public Sub SetMaterialPropertyName2(ByVal ConfigName As String, ByVal Database As String, ByVal Name As String)
            Material = Name
        End Sub
    End Class

    ''' <summary>A component of an assembly, or the root component of a document's configuration.</summary>
    Public Class Component2
        Friend ReadOnly Owner As AssemblyDoc
        Friend FileName As String
        Private ReadOnly Root As ModelDoc2
        Private Suppression As Integer

        Friend Sub New(ByVal Owner As AssemblyDoc, ByVal FileName As String, ByVal Name As String, ByVal Configuration As String, ByVal Suppression As Integer, ByVal Visible As Integer)
            Me.Owner = Owner
            Me.FileName = FileName
            Me.Name = Name
            ReferencedConfiguration = Configuration
            Me.Suppression = Suppression
            Me.Visible = Visible
        End Sub

        Friend Sub New(ByVal Root As ModelDoc2)
            Me.Root = Root
            FileName = Root.FullName
        End Sub

        Public Property Name As String
        Public Property ReferencedConfiguration As String
        ''' <summary>1 shown, 0 hidden.</summary>
        Public Property Visible As Integer

        Public Function GetPathName() As String
            Return FileName.Replace("/", "\")
        End Function

        Public Function GetSuppression() As Integer
            Return Suppression
        End Function

        Public Function GetSuppression2() As Integer
            Return Suppression
        End Function

        Public Function SetSuppression2(ByVal State As Integer) As Integer
            Suppression = State
            Return 0
        End Function

        Public Function GetSelectByIDString() As String
            Return Name & "@" & Owner.Title
        End Function

        ''' <summary>Its document; Nothing while it is suppressed.</summary>
        Public Function GetModelDoc2() As Object
            If Root IsNot Nothing Then Return Root
            If Suppression = swComponentSuppressionState_e.swComponentSuppressed Then Return Nothing
            Return SldWorks.OpenDoc(FileName)
        End Function

        Public Function GetChildren() As Object
            Dim model As AssemblyDoc = TryCast(GetModelDoc2(), AssemblyDoc)
            If model Is Nothing Then Return New Object() {}
            Return model.Components.Cast(Of Object)().ToArray()
        End Function

        Public Function FirstFeature() As Object
            Dim model As ModelDoc2 = GetModelDoc2()
            If model Is Nothing Then Return Nothing
            Return model.FirstFeature()
        End Function

        Public Function Select2(ByVal Append As Boolean, ByVal Mark As Integer) As Boolean
            CType(New SldWorks().ActiveDoc, ModelDoc2).Selection.Add(Me, Append)
            Return True
        End Function

        Public Function Select4(ByVal Append As Boolean, ByVal Data As SelectData, ByVal ShowPopup As Boolean) As Boolean
            Return Select2(Append, 0)
        End Function
    End Class

    Public Class Configuration
        Private ReadOnly Model As ModelDoc2

        Friend Sub New(ByVal Model As ModelDoc2)
            Me.Model = Model
        End Sub

        Public Function GetRootComponent() As Object
            Return New Component2(Model)
        End Function

        Public Function GetRootComponent3(ByVal Resolve As Boolean) As Object
            Return GetRootComponent()
        End Function

        ''' <summary>True when the named component is suppressed.</summary>
        Public Function GetComponentSuppressionState(ByVal ComponentName As String) As Boolean
            Dim assembly As AssemblyDoc = TryCast(Model, AssemblyDoc)
            Return assembly IsNot Nothing AndAlso assembly.Components.Exists(
                Function(c) c.Name = ComponentName AndAlso c.GetSuppression() = swComponentSuppressionState_e.swComponentSuppressed)
        End Function
    End Class

    Public Class ConfigurationManager
        Private ReadOnly Model As ModelDoc2

        Friend Sub New(ByVal Model As ModelDoc2)
            Me.Model = Model
        End Sub

        Public ReadOnly Property ActiveConfiguration As Configuration
            Get
                Return Model.GetActiveConfiguration()
            End Get
        End Property
    End Class

    Public Class Feature
        Private ReadOnly Run As List(Of Feature)
        Private ReadOnly TypeName As String

        Friend Sub New(ByVal Run As List(Of Feature), ByVal Name As String, ByVal TypeName As String)
            Me.Run = Run
            Me.Name = Name
            Me.TypeName = TypeName
        End Sub

        Public ReadOnly Property Name As String

        Public Function GetTypeName2() As String
            Return TypeName
        End Function

        ''' <summary>The next feature in the tree; Nothing after the last.</summary>
        Public Function GetNextFeature() As Object
            Dim index As Integer = Run.IndexOf(Me) + 1
            If index >= Run.Count Then Return Nothing
            Return Run(index)
        End Function
    End Class

    Public Class FeatureManager
        Private ReadOnly Model As ModelDoc2

        Friend Sub New(ByVal Model As ModelDoc2)
            Me.Model = Model
        End Sub

        Public Function GetFeatures(ByVal TopLevelOnly As Boolean) As Object
            Return Model.Features().ToArray()
        End Function
    End Class

    Public Class SelectData
    End Class

    Public Class SelectionMgr
        Friend ReadOnly Selected As New List(Of Component2)

        Friend Sub Add(ByVal Comp As Component2, ByVal Append As Boolean)
            If Not Append Then Selected.Clear()
            If Not Selected.Contains(Comp) Then Selected.Add(Comp)
        End Sub

        ''' <summary>The Index-th selected object, counted from 1; Nothing past the end.</summary>
        Public Function GetSelectedObject6(ByVal Index As Integer, ByVal Mark As Integer) As Object
            If Index < 1 OrElse Index > Selected.Count Then Return Nothing
            Return Selected(Index - 1)
        End Function

        Public Function CreateSelectData() As Object
            Return New SelectData()
        End Function
    End Class

    Public Class ModelDocExtension
        Private ReadOnly Model As ModelDoc2

        Friend Sub New(ByVal Model As ModelDoc2)
            Me.Model = Model
        End Sub

        ''' <summary>
        ''' Resolves "Bracket-1@Top" or "SubA-1@Top/Bolt-1@SubA": each step is a component's name in
        ''' the document named after "@", from this document down.
        ''' </summary>
        Public Function SelectByID2(ByVal Name As String, ByVal Type As String, ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                    ByVal Append As Boolean, ByVal Mark As Integer, ByVal Callout As Object, ByVal SelectOption As Integer) As Boolean
            Dim doc As AssemblyDoc = TryCast(Model, AssemblyDoc)
            Dim found As Component2 = Nothing
            For Each part As String In Name.Split("/"c)
                Dim at As Integer = part.LastIndexOf("@")
                If doc Is Nothing OrElse at < 0 OrElse part.Substring(at + 1) <> doc.Title Then Return False
                found = doc.Components.Find(Function(c) c.Name = part.Substring(0, at))
                If found Is Nothing Then Return False
                doc = TryCast(found.GetModelDoc2(), AssemblyDoc)
            Next
            Model.Selection.Add(found, Append)
            Return True
        End Function
    End Class

End Namespace
