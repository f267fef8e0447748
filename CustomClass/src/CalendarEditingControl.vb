''' <summary>
''' A DateTimePicker that serves as the in-cell editor of a DataGridView. The grid assigns the row
''' index and the owning grid through the interface properties, applies the cell style, and reads
''' the value back as text. Every change of the picker's value flags the editor as changed and marks
''' the current cell dirty.
''' </summary>
Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl
    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        ' The Custom format lets ApplyCellStyleToEditingControl drive the display through
        ' CustomFormat.
        Me.Format = DateTimePickerFormat.Custom
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements _
        IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Returns only the date part, as a short date string. The setter accepts only strings
            ' and ignores values of any other type.
            Return Me.Value.ToShortDateString()
        End Get
        Set(ByVal value As Object)
            If (TypeOf value Is [String]) Then
                Me.Value = DateTime.Parse(CType(value, [String]))
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue( _
        ByVal context As DataGridViewDataErrorContexts) _
        As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Unlike EditingControlFormattedValue, this returns the full date and time text.
        Return Me.Value.ToString()
    End Function

    Public Sub ApplyCellStyleToEditingControl( _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
        Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
        ' Time-only formats switch the picker to up/down spinners instead of the drop-down
        ' calendar.
        If dataGridViewCellStyle.Format = "HH:mm:ss" Or dataGridViewCellStyle.Format = "HH:mm" Then
            Me.ShowUpDown = True
        Else
            Me.ShowUpDown = False
        End If
        Me.CustomFormat = dataGridViewCellStyle.Format
        ' Format is switched away and back so the picker applies the new CustomFormat again.
        ' Because the constructor set Custom, the usual path goes Custom to Short to Custom, and
        ' both properties end as they began.
        Dim orgFormat As DateTimePickerFormat = Format
        Dim cusFormat As String = CustomFormat
        If Format <> DateTimePickerFormat.Custom Then
            Format = DateTimePickerFormat.Custom
            CustomFormat = ""
        Else
            Format = DateTimePickerFormat.Short
        End If
        Format = orgFormat
        CustomFormat = cusFormat
    End Sub

    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey( _
        ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
        As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the DateTimePicker handle the keys listed.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, _
                Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                ' Other keys go to the picker unless the grid wants them. For example, a key the
                ' grid claims returns False and stays with the grid.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' No preparation needs to be done.
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
        Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' Tells the grid to reposition the editor whenever the value changes.
            Return True
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' Uses the picker's own cursor over the editing panel.
            Return Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Requires the grid to have set EditingControlDataGridView before the value changes. The
        ' dirty flag tells the grid that the cell holds an uncommitted edit.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub
End Class
