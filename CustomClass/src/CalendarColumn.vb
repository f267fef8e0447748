''' <summary>A grid column of dates whose cells are edited with CalendarEditingControl.</summary>
Public Class CalendarColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New CalendarCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            If value IsNot Nothing AndAlso Not TypeOf value Is CalendarCell Then Throw New InvalidCastException("Must be a CalendarCell")
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

''' <summary>A date cell; its editor is a CalendarEditingControl holding the cell's date (today when empty).</summary>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The text box cell's own set-up is not called: under Mono it puts a text box in place of the calendar.
        Dim Ctl As CalendarEditingControl = CType(DataGridView.EditingControl, CalendarEditingControl)
        Ctl.EditingControlDataGridView = DataGridView
        Ctl.EditingControlRowIndex = rowIndex
        Ctl.ApplyCellStyleToEditingControl(dataGridViewCellStyle)
        Ctl.Value = If(TypeOf Value Is DateTime, CDate(Value), DateTime.Now)
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(DateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return DBNull.Value
        End Get
    End Property
End Class
