Imports System.Reflection

''' <summary>Gives an enum member a text of its own.</summary>
<AttributeUsage(AttributeTargets.Field)>
Friend NotInheritable Class StringValueAttribute
    Inherits Attribute
    Friend ReadOnly Value As String
    Public Sub New(value As String)
        Me.Value = value
    End Sub
End Class

''' <summary>The text of an enum member: its StringValue, else its name.</summary>
Friend NotInheritable Class StringEnum
    Friend Shared Function GetStringValue(value As [Enum]) As String
        Dim field As FieldInfo = value.GetType().GetField(value.ToString())
        Dim attribute As StringValueAttribute = If(field Is Nothing, Nothing, field.GetCustomAttribute(Of StringValueAttribute)())
        Return If(attribute Is Nothing, value.ToString(), attribute.Value)
    End Function
End Class

''' <summary>Captions of the assembly dialog's messages.</summary>
Friend Enum Captions
    ACCESS_DENIED
    BUILDING_BLOCK
    CALC_STOCK_IMPACT
    CONVERT_TO_STOCK
    DECONVERT_FROM_STOCK
    DECONVERT_QUEUED
    INITIAL_STOCKCODE
    PRODUCT_INFO_NEED
    RECONSTRUCT_FROM_RECOVERY
    <StringValue(" ")> SPACE_STRING
    STOCK_NOTE
End Enum

''' <summary>Messages of the assembly dialog.</summary>
Friend Enum SimpleMessage
    ASSEMBLY_COMPLETE
    CANNOT_CONVERT_TO_STOCK
    CONVERT_TO_BUILDING_BLOCK
    CONVERT_TO_BUILDING_BLOCK_END
    CONVERT_TO_STOCK_QUEUED
    DECONVERT_ERROR_PART_1
    DECONVERT_ERROR_PART_1_5
    DECONVERT_ERROR_PART_2
    DECONVERT_ERROR_PART_4
    DECONVERT_ERROR_PART_5
    ENT_QUANTITY
    INSUFFICIENT_STOCK_DATA
    INSUFFICIENT_STOCK_DATA_END
    ITEMS_IN
    NOT_PLAIN_TYPE
    STOCK_ADDED
    STOCK_DEDUCTED
End Enum

''' <summary>Log lines of the assembly dialog.</summary>
Friend Enum LogMessage
    TESTING_COUNTER
End Enum
