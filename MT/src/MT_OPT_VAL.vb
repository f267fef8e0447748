''' <summary>The values of an optional field of type LIST, in their order.</summary>
Public Class MT_OPT_VAL
    Inherits MT_LINES

    Public Sub New(ByVal FieldId As Object)
        MyBase.New("dorvolio_mt_of_list", "int_id", "MT_OPT", {"var_name"}, {"Value"})
        Text = "List Values"
        Key = FieldId
    End Sub
End Class
