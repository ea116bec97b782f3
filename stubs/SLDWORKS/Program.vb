' Stand-in for a running SolidWorks session: SolidWorks is a CAD system that does not run here.
' "mono SLDWORKS.exe <document> <program.exe> [arguments]" opens the document as the session's
' active one, then runs the program in this process, as a user starts a tool while SolidWorks runs.
Imports SolidWorks.Interop.sldworks

Module Program
    Function Main(ByVal args As String()) As Integer
        Call New SldWorks().OpenActiveDoc(args(0))
        Return AppDomain.CurrentDomain.ExecuteAssembly(args(1), args.Skip(2).ToArray())
    End Function
End Module
