' Stand-in for the maker's AdvantageControls library (not served): plain Windows Forms
' subclasses for the base form and the controls the program's designers create.
Namespace AdvantageControls

    ''' <summary>The program's base window: the house colours on a plain form.</summary>
    Public Class FrmAdvantageBaseForm
        Inherits Form
    End Class

    Public Class AdvantageDropdown
        Inherits ComboBox
    End Class

End Namespace
