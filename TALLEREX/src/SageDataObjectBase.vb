''' <summary>
''' Abstract class that adds no members to TALLEREX.SageDataObject; subclasses inherit it unchanged.
''' </summary>
Public MustInherit Class SageDataObjectBase
    Inherits TALLEREX.SageDataObject
End Class
