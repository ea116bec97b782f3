Imports System.IO

Public Class IniTests
    <Test>
    Public Sub AMissingKeyGivesTheDefaultAndWritesIt()
        Dim ini As String = Path.Combine(CopySample(), "RaldaTix.ini")
        Assert.That(fncSysIniRead("Settings", "MaterialDialog", ini, "C:\db.sldmat"), [Is].EqualTo("C:\db.sldmat"))
        Assert.That(fncSysIniRead("Settings", "MaterialDialog", ini, "other"), [Is].EqualTo("C:\db.sldmat"))
        Assert.That(File.ReadAllLines(ini), [Is].EqualTo({"[Settings]", "MaterialDialog=C:\db.sldmat"}))
    End Sub

    <Test>
    Public Sub WritingReplacesTheValueAndKeepsTheRest()
        Dim ini As String = Path.Combine(CopySample(), "RaldaTix.ini")
        File.WriteAllText(ini, "[settings]" & vbCrLf & "materialdialog = old" & vbCrLf & "Other=1" & vbCrLf & "[Next]" & vbCrLf & "MaterialDialog=next" & vbCrLf)
        fncWriteValueString("Settings", "MaterialDialog", "new", ini)
        Assert.That(fncSysIniRead("Settings", "MaterialDialog", ini, ""), [Is].EqualTo("new"))
        Assert.That(fncSysIniRead("Settings", "Other", ini, ""), [Is].EqualTo("1"))
        Assert.That(fncSysIniRead("Next", "MaterialDialog", ini, ""), [Is].EqualTo("next"))
    End Sub
End Class
