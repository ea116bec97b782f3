''' <summary>
''' The controls that EditAssemblyForm's designer creates; nothing sets anything of theirs beyond
''' the base controls.
''' </summary>
Public Class ButtonEx
    Inherits Button
End Class

Public Class LabelEx
    Inherits Label
End Class

Public Class CheckBoxEx
    Inherits CheckBox
End Class

Public Class RadioButtonEx
    Inherits RadioButton
End Class
