Imports SolidWorks.Interop.sldworks

''' <summary>
''' The start: connects to the running SolidWorks and opens the window on its active assembly.
''' </summary>
Module Ckit
    Public swApplication As SldWorks

    Sub Main()
        swApplication = CreateObject("SldWorks.Application")
        F_CBlist = New EditAssemblyForm
        Application.Run(F_CBlist)
    End Sub
End Module
