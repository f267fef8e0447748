Imports System.Configuration
Imports MySql.Data.MySqlClient

''' <summary>
''' Helpers shared by every part: database access (tables, procedures, adapters), grid layouts,
''' messages, permissions and value conversions.
''' </summary>
Public Module CustomModule
    ''' <summary>Title of every message box.</summary>
    Public AppMsg As String = "DORVOLIO"
    ''' <summary>Id of the current user (setting "UserId").</summary>
    Public UID As String = ConfigurationManager.AppSettings("UserId")
    ''' <summary>Decimals of percentages.</summary>
    Public P_DEC_PER_SYS As Integer = 2
    ''' <summary>The main MDI window; forms opened from others use it as MdiParent.</summary>
    Public F As Form
    ''' <summary>The client whose own modules the role editor lists besides the common ones; none here.</summary>
    Public Custom_Client As String = ""
    ''' <summary>Folder of the attached files (setting "AttachFolder", relative to the program folder).</summary>
    Public AttachFolder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("AttachFolder"), "Attachments"))
    ''' <summary>Rows in a page of Pagination_GridView.</summary>
    Public PageSize As Integer = 50
    ''' <summary>Procedure and parameters (P1, P2, ... in order) of the list that Pagination_GridView loads.</summary>
    Public Pro_ProcedureName As String
    Public Param As New List(Of Object)
    ''' <summary>The same list as Param: the forms fill it under this name and index it under the other.</summary>
    Public ReadOnly Property Pro_Param As List(Of Object)
        Get
            Return Param
        End Get
    End Property
    ''' <summary>The procedure and parameters that each grid's list was last loaded with.</summary>
    Private ReadOnly Lists As New Runtime.CompilerServices.ConditionalWeakTable(Of DataGridView, Tuple(Of String, List(Of Object)))

    ''' <summary>Kind of message, under each form's spelling; CON asks Yes or No.</summary>
    Public Enum MSG_TYPE
        [ERROR] = 0
        INFO = 1
        Warning = 3
        CON = 4
        ERR = [Error]
        Error_Message = [Error]
        Value = [Error]
        _Error_ = [Error]
        Critical = [Error]
        System = [Error]
        COL = Info
        Success = Info
        Saved = Info
        SUC = Info
        Information = Info
        _Information_ = Info
        WAR = Warning
        Warn = Warning
        _Warning_ = Warning
        INS = Warning
        Question = CON
        _Question_ = CON
        Warning_Delete = CON
        ErrorSave = [Error]
        MSG_Error = [Error]
        Stop_Error = [Error]
        ERROR_ = [Error]
        Save = Info
        MSG_Succeed = Info
        Complete = Info
        Obligatory = Warning
        MSG_Information = Warning
        Req = Warning
        AskDelete = CON
        MSG_Question = CON
        Confirmation = CON
        Cfm = CON
        CONFIRM_DELETE = CON
        Required = Warning
        WARNNING = Warning
        MsgBox_Task = Warning
        ERRORX = [Error]
        MsgBox_Error = [Error]
        MsgBox_Save = Info
        MsgBox_Question = CON
    End Enum

    ''' <summary>A message, under each form's spelling (16 is a raw value in MT_POS); DELETE asks Yes or No.</summary>
    Public Enum MSG_KEY
        Message = 0
        NoData = 1
        NotFind = 2
        Add_Save = 3
        Exception = 4
        SAVED = 5
        UPDATED = 6
        [ERROR] = 7
        DELETE = 8
        DELETED = 9
        Pls_Select = 10
        Not_Selected = 11
        Illegal = 12
        INVALID = 13
        WAR_PMT = 14
        WAR_DAT = 15
        DB = [ERROR]
        WAR_NOT_FOU = NotFind
        INFORMATION_REQUIRED = 16
        Not_Entered = 17
        NIS1 = NotFind
        Not_Found = NotFind
        Customize = Message
        CUSTOM = Message
        SAVE_SUCCESS = SAVED
        Successfully_Saved = SAVED
        UPDATE_SUCCESS = UPDATED
        Successfully_Updated = UPDATED
        ERROR_OCCURED = [ERROR]
        IGP = [ERROR]
        Successfully_Deleted = DELETED
        Invalid_Input = INFORMATION_REQUIRED
        InsertSuccess = SAVED
        Save = SAVED
        _K000 = SAVED
        Sys_Added = SAVED
        UpdateSuccess = UPDATED
        Update = UPDATED
        _K002 = UPDATED
        Sys_Edited = UPDATED
        ErrorSaving = [ERROR]
        Critical_Msg = [ERROR]
        NOA2 = [ERROR]
        _V009 = [ERROR]
        Sys_Message = [ERROR]
        DeleteQuestion = DELETE
        Delete_Field = DELETE
        DELE3 = DELETE
        _K005 = DELETE
        Sys_DeleteConfirm = DELETE
        DeleteSuccess = DELETED
        Delete_Msg = DELETED
        DELE1 = DELETED
        _K001 = DELETED
        Sys_Deleted = DELETED
        Mandatory_Field = INFORMATION_REQUIRED
        NOS2 = INFORMATION_REQUIRED
        _M016 = INFORMATION_REQUIRED
        Sys_Required = INFORMATION_REQUIRED
        nameM = INFORMATION_REQUIRED
        Msg_36 = INFORMATION_REQUIRED
        Required = INFORMATION_REQUIRED
        Populate = INFORMATION_REQUIRED
        K0016 = INFORMATION_REQUIRED
        EMPTY_NAME = INFORMATION_REQUIRED
        ValidM = INVALID
        Msg_40 = INVALID
        K0011 = INVALID
        Msg_52 = SAVED
        K0000 = SAVED
        SMS_SAVE = SAVED
        Data_Saved = SAVED
        Msg_56 = UPDATED
        K0002 = UPDATED
        SMS_EDIT = UPDATED
        deleteM = DELETE
        Msg_31 = DELETE
        ConfirmDelete = DELETE
        K0005 = DELETE
        ITEM_SELECTED = DELETE
        Confirm_Deleted = DELETE
        Msg_51 = DELETED
        K0001 = DELETED
        SMS_DELETE = DELETED
        errSave = [ERROR]
        Msg_29 = [ERROR]
        Message_Box = [ERROR]
        ErrSys = [ERROR]
        None = [ERROR]
        K0009 = [ERROR]
        ERROR_MESSAGE = [ERROR]
        NoRecordM = NotFind
        Msg_28 = NotFind
        Lookup_No_Record = NotFind
        Empty = NotFind
        K0012 = NotFind
        NO_RECORD = NotFind
        Field = INFORMATION_REQUIRED
        GRID_FOUND_NO = NotFind
        Datanot = NoData
        ColEmpty = 18
        Combo = Pls_Select
        WARNNING_DATAGRID = NotFind
        Record_Not_Found = NotFind
        ERRORX = [ERROR]
        Type_Message = Message
        Not_Exist = NoData
        Successfully_Add = SAVED
        Successfully_Modified = UPDATED
        Do_You_Wan_To_Delete = DELETE
    End Enum

    ''' <summary>Form or report: which permission table MyPermission reads.</summary>
    Public Enum FrmRep
        Frm = 0
        POS_CUR_NOTE = Frm
        APP_MASTERTABLE_UOM = Frm
        MT_POS = Frm
        Normal = Frm
        NONE = Frm
        FALSE_ = Frm
        frmSearch = Frm
        SCH_GRADE = Frm
        No_Rep = Frm
        SYS_TERM_TYPE = Frm
        MT = Frm
        FORM = Frm
        AP = Frm
        ' JC_JOB also names the job form's slot of ARR_INDEX.
        JC_JOB = OFFSET.JC_JOB
    End Enum

    ''' <summary>Slots of ARR_INDEX: the record each navigating form shows.</summary>
    Public Enum OFFSET
        RANK_END = 7
        AP_RET = 8
        AP_DN = 9
        AP_PY = 10
        MT_ITE = 20
        JC_JOB = 39
        JC_JOB_TEM = 43
    End Enum

    ''' <summary>By slot (OFFSET), the position of the record a form shows in its order; -1 none.</summary>
    Public ARR_INDEX() As Integer = Enumerable.Repeat(-1, 64).ToArray

    ''' <summary>A right n is the column tin_per{n} of the role's row in dorvolio_user_per_frm.</summary>
    Public Enum Permission
        ADD = 1
        EDIT = 2
        DELETE = 3
        Save = 5
        IMPORT = 8
        Print = 4
        Post = 7
        EXPORT = 9
        W = ADD
        AddP = ADD
        Write = ADD
        EditP = EDIT
        Update = EDIT
        DeleteP = DELETE
        Del = DELETE
        Void = DELETE
        ImportExcel = IMPORT
        ExportToExcel = EXPORT
        AddNew = ADD
        Modify = EDIT
        Remove = DELETE
    End Enum

    ''' <summary>Module and action of a line of the log (dorvolio_sys_log).</summary>
    Public Enum ModuleType
        MT_UOM
        Pos
        Price_Code
        PMT_METH
        _MT_LOC_
        MT_PMT_TERM
        MT_OPT
        FL_USER_PER
        frmSearch
        Sch_Grade
        marketing
        School_Program_Type
        SCH_SESSION
        School_Term
        SYS_TERM_TYPE
        JO_JOB
        MT_ITE
    End Enum

    Public Enum ActionType
        ADD
        EDIT
        DEL
        INS = ADD
        _ADD = ADD
        Insert = ADD
        Create = ADD
        SAVE = ADD
        _INSERT_ = ADD
        UPD = EDIT
        _EDIT = EDIT
        Update = EDIT
        Modified = EDIT
        _EDIT_ = EDIT
        Delete = DEL
        _DELETE_ = DEL
        Remove = DEL
    End Enum

    ''' <summary>Kind of a GridHeader column; CBX (under each form's spelling) is a check box.</summary>
    Public Enum ColumnType
        TXT
        CBX
        Check = CBX
        Bit = CBX
        CheckBox = CBX
        CheckBoxColumn = CBX
        CheckColumn = CBX
        [DateTime] = 2
    End Enum

    Private ReadOnly Messages As New Dictionary(Of MSG_KEY, String) From {
        {MSG_KEY.Message, "{0}"},
        {MSG_KEY.NoData, "{0} does not exist!"},
        {MSG_KEY.NotFind, "No record found!"},
        {MSG_KEY.Add_Save, "Saved successfully."},
        {MSG_KEY.Exception, "{0}"},
        {MSG_KEY.INFORMATION_REQUIRED, "Please fill in the required information."},
        {MSG_KEY.Not_Entered, "Please enter the {0}."},
        {MSG_KEY.ColEmpty, "Please fill in the account and the vendor of each amount."},
        {MSG_KEY.SAVED, "The {0}: '{1}' is saved successfully."},
        {MSG_KEY.UPDATED, "The {0}: '{1}' is updated successfully."},
        {MSG_KEY.ERROR, "Error: {0}"},
        {MSG_KEY.DELETE, "Do you want to delete the {0}: '{1}'?"},
        {MSG_KEY.DELETED, "The {0}: '{1}' is deleted successfully."},
        {MSG_KEY.Pls_Select, "Please select the {0}."},
        {MSG_KEY.Not_Selected, "Please select the {0}."},
        {MSG_KEY.Illegal, "The {0} is in use. It can't be deleted."},
        {MSG_KEY.INVALID, "The {0} is not valid."},
        {MSG_KEY.WAR_PMT, "The applied amount is bigger than what is open on the document."},
        {MSG_KEY.WAR_DAT, "The {1} document is dated after the {0}."}}

    ''' <summary>A new connection from the setting "DORVOLIO" (connectionStrings).</summary>
    Public Function Connection() As MySqlConnection
        Return New MySqlConnection(ConfigurationManager.ConnectionStrings("DORVOLIO").ConnectionString)
    End Function

    ''' <summary>
    ''' Shows the message of Key formatted with Args. Returns True when a question is answered Yes.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function Loading_Message(ByVal Type As MSG_TYPE, ByVal Key As MSG_KEY, ByVal ParamArray Args() As String) As Boolean
        ' Saved without naming the record, as the prefixes are.
        If Key = MSG_KEY.SAVED AndAlso (Args Is Nothing OrElse Args.Length = 0) Then Key = MSG_KEY.Add_Save
        ' Some forms name the deleted message as the delete question: a success type tells it.
        If Key = MSG_KEY.DELETE AndAlso Type = MSG_TYPE.Info Then Key = MSG_KEY.DELETED
        Dim Text As String = String.Format(Messages(Key), If(Args, New String() {}).Cast(Of Object).Concat(Enumerable.Repeat(CObj(""), 3)).ToArray)
        Dim Style As MsgBoxStyle
        Select Case Type
            Case MSG_TYPE.Error : Style = MsgBoxStyle.Critical
            Case MSG_TYPE.Warning : Style = MsgBoxStyle.Exclamation
            Case Else : Style = MsgBoxStyle.Information
        End Select
        If Type = MSG_TYPE.CON OrElse Key = MSG_KEY.DELETE Then Style = MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2
        Return MsgBox(Text, Style, AppMsg) = MsgBoxResult.Yes
    End Function

    ''' <summary>Unwraps a ParamArray that was handed a single array, as in DeleteTable("t", {"col", "=", v}).</summary>
    Private Function Flat(ByVal Values() As Object) As Object()
        If Values Is Nothing Then Return New Object() {}
        If Values.Length = 1 AndAlso TypeOf Values(0) Is Object() Then Return DirectCast(Values(0), Object())
        Return Values
    End Function

    ''' <summary>
    ''' Turns {"col", "op", value, "AND", "col", "op", value, ...} into " WHERE ..." with parameters
    ''' added to Cmd. The IN operator takes an array value.
    ''' </summary>
    Private Function Where(ByVal Cond() As Object, ByVal Cmd As MySqlCommand) As String
        Cond = Flat(Cond)
        If Cond.Length = 0 Then Return ""
        Dim Sql As New System.Text.StringBuilder(" WHERE ")
        Dim i As Integer = 0
        While i < Cond.Length
            If i > 0 Then Sql.Append(" " & CStr(Cond(i)) & " ") : i += 1
            Dim Op As String = UCase(CStr(Cond(i + 1)).Trim)
            If Op = "IN" Then
                Dim Names As New List(Of String)
                For Each v In DirectCast(Cond(i + 2), IEnumerable)
                    Names.Add("@w" & Cmd.Parameters.Count)
                    Cmd.Parameters.AddWithValue(Names.Last, If(v, DBNull.Value))
                Next
                If Names.Count = 0 Then Names.Add("NULL")
                Sql.Append(Cond(i) & " IN (" & String.Join(",", Names) & ")")
            Else
                Dim Name As String = "@w" & Cmd.Parameters.Count
                Cmd.Parameters.AddWithValue(Name, If(Cond(i + 2), DBNull.Value))
                Sql.Append(Cond(i) & " " & Op & " " & Name)
            End If
            i += 3
        End While
        Return Sql.ToString
    End Function

    ''' <summary>SELECT Fields FROM Table [WHERE Cond] [GROUP BY GroupBy] [ORDER BY OrderBy] [LIMIT Limit, or {skip, count}].</summary>
    Public Function GetTable(ByVal Table As String, ByVal Fields As String, Optional ByVal OrderBy As String = Nothing, Optional ByVal Cond() As Object = Nothing, Optional ByVal GroupBy As String = Nothing, Optional ByVal Limit As Object = Nothing) As DataTable
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Cmd.CommandText = "SELECT " & Fields & " FROM " & Table & Where(Cond, Cmd) & If(String.IsNullOrEmpty(GroupBy), "", " GROUP BY " & GroupBy) &
                If(String.IsNullOrEmpty(OrderBy), "", " ORDER BY " & OrderBy) &
                If(Limit Is Nothing, "", " LIMIT " & String.Join(", ", CType(If(TypeOf Limit Is Array, Limit, {Limit}), IEnumerable).Cast(Of Object).Select(Function(v) CInt(v))))
            Dim Dt As New DataTable
            Using Da As New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd)
                Da.Fill(Dt)
            End Using
            Return Dt
        End Using
    End Function

    ''' <summary>DELETE FROM Table [WHERE Cond]; no condition deletes every row.</summary>
    Public Sub DeleteTable(ByVal Table As String, ByVal ParamArray Cond() As Object)
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Cmd.CommandText = "DELETE FROM " & Table & Where(Cond, Cmd)
            Cn.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The parameters @name of Cmd from Pairs {"name", value, ...}, in order.</summary>
    Private Function Named(ByVal Pairs() As Object, ByVal Cmd As MySqlCommand) As List(Of String)
        Pairs = Flat(Pairs)
        Dim Names As New List(Of String)
        For i As Integer = 0 To Pairs.Length - 2 Step 2
            Names.Add("@" & CStr(Pairs(i)))
            Cmd.Parameters.AddWithValue(Names.Last, If(Pairs(i + 1), DBNull.Value))
        Next
        Return Names
    End Function

    ''' <summary>Values in order as the pairs {"P1", v1, "P2", v2, ...}.</summary>
    Private Function Numbered(ByVal Values As IEnumerable(Of Object)) As Object()
        Return Values.SelectMany(Function(v, i) New Object() {"P" & (i + 1), v}).ToArray
    End Function

    ''' <summary>SELECT Name(@P1, @P2, ...) of a SQL function with Pairs {"P1", v1, ...}: its value.</summary>
    Public Function GetFunction(ByVal Name As String, ByVal ParamArray Pairs() As Object) As Object
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Dim Names = Named(Pairs, Cmd)
            Cmd.CommandText = "SELECT " & Name & "(" & String.Join(",", Names) & ")"
            Cn.Open()
            Return Cmd.ExecuteScalar
        End Using
    End Function

    ''' <summary>CALL Name(...) as GetProcedure does, for a procedure that returns nothing.</summary>
    Public Sub ExecuteProcedue(ByVal Name As String, ByVal ParamArray Pairs() As Object)
        GetProcedure(Name, Pairs)
    End Sub

    ''' <summary>True when the class ClassId must be checked: a class is given.</summary>
    Public Function SysClass(ByVal ClassId As String) As Boolean
        Return NullOK(ClassId).Trim <> ""
    End Function

    ''' <summary>How many parameters each procedure takes.</summary>
    Private ReadOnly ParamCounts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>CALL Name(@P1, @P2, ...) with Pairs {"P1", v1, "P2", v2, ...}; every result set is a table.</summary>
    Public Function GetProcedure(ByVal Name As String, ByVal ParamArray Pairs() As Object) As DataSet
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Dim Names = Named(Pairs, Cmd)
            ' Values not given are NULL: a paged list procedure called as a lookup lists every row.
            If Not ParamCounts.ContainsKey(Name) Then
                Using Count As New MySqlCommand("SELECT COUNT(*) FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @n AND ROUTINE_TYPE = 'PROCEDURE'", Cn)
                    Count.Parameters.AddWithValue("@n", Name)
                    Cn.Open()
                    ParamCounts(Name) = CInt(Count.ExecuteScalar)
                End Using
            End If
            While Names.Count < ParamCounts(Name)
                Names.Add("NULL")
            End While
            Cmd.CommandText = "CALL " & Name & "(" & String.Join(",", Names) & ")"
            Dim Ds As New DataSet
            Using Da As New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd)
                Da.Fill(Ds)
            End Using
            Return Ds
        End Using
    End Function

    ''' <summary>Lists in Grid the rows of a lookup procedure, given its parameters in order as P1, P2, ...; the first row is selected.</summary>
    Friend Sub FillLookup(ByVal Grid As DataGridView, ByVal Name As String, ByVal Param As List(Of Object))
        Grid.DataSource = GetProcedure(Name, Numbered(Param)).Tables(0)
        If Grid.RowCount > 0 Then Grid.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' One adapter per table. Ds gets each table's empty schema, in the table's column order but for
    ''' the audit columns var_create and dat_create that only inserts write (a table named twice is
    ''' filled under its name and index). Keys(i) ("var_id = @var_id") is the WHERE of
    ''' table i's UPDATE, which sets every column from the row; command builders add INSERT.
    ''' </summary>
    Public Function MySqlDataAdapter(ByVal Tables() As String, ByVal Key As String, ByVal Keys() As String, ByRef Ds As DataSet) As MySql.Data.MySqlClient.MySqlDataAdapter()
        Ds = New DataSet(Key)
        Dim Result As New List(Of MySql.Data.MySqlClient.MySqlDataAdapter)
        For i As Integer = 0 To Tables.Length - 1
            ' The empty schema is read once; the adapter's own SELECT names the columns kept.
            Dim Schema As New DataTable(If(Ds.Tables.Contains(Tables(i)), Tables(i) & i, Tables(i)))
            Using Probe As New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM " & Tables(i) & " WHERE 1 = 0", Connection())
                Probe.Fill(Schema)
            End Using
            For Each Audit In {"var_create", "dat_create"}
                If Schema.Columns.Contains(Audit) Then Schema.Columns.Remove(Audit)
            Next
            ' A row added with fewer values gets the table's defaults for the others.
            For Each c As DataRow In GetTable("information_schema.COLUMNS", "COLUMN_NAME, COLUMN_DEFAULT", Nothing, {"TABLE_SCHEMA", "=", Connection().Database, "AND", "TABLE_NAME", "=", Tables(i)}).Rows
                If Not Schema.Columns.Contains(c(0)) OrElse IsDBNull(c(1)) OrElse c(1) = "NULL" Then Continue For
                Dim Col = Schema.Columns(c(0)), Value As String = CStr(c(1)).Trim("'"c)
                Col.DefaultValue = If(Col.DataType Is GetType(Boolean), ToBoolean(Value), Convert.ChangeType(Value, Col.DataType))
            Next
            Ds.Tables.Add(Schema)
            Dim Cols = Schema.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList
            Dim Da As New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT " & String.Join(", ", Cols) & " FROM " & Tables(i) & " WHERE 1 = 0", Connection())
            If Keys IsNot Nothing AndAlso i < Keys.Length Then
                Da.UpdateCommand = New MySqlCommand("UPDATE " & Tables(i) & " SET " & String.Join(", ", Cols.Select(Function(c) c & " = @" & c)) & " WHERE " & Keys(i), Da.SelectCommand.Connection)
                Cols.ForEach(Sub(c) Da.UpdateCommand.Parameters.Add(New MySqlParameter With {.ParameterName = "@" & c, .SourceColumn = c}))
            End If
            Result.Add(Da)
        Next
        Return Result.ToArray
    End Function

    ''' <summary>INSERT INTO Table the pairs {"col", value, "col", value, ...}.</summary>
    Public Sub InsertTable(ByVal Table As String, ByVal ParamArray Pairs() As Object)
        Pairs = Flat(Pairs)
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Dim Cols As New List(Of String), Names As New List(Of String)
            For i As Integer = 0 To Pairs.Length - 2 Step 2
                Cols.Add(CStr(Pairs(i))) : Names.Add("@i" & Names.Count)
                Cmd.Parameters.AddWithValue(Names.Last, If(Pairs(i + 1), DBNull.Value))
            Next
            Cmd.CommandText = "INSERT INTO " & Table & " (" & String.Join(", ", Cols) & ") VALUES (" & String.Join(", ", Names) & ")"
            Cn.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>UPDATE Table SET the pairs {"col", value, ...} WHERE Cond.</summary>
    Public Sub UpdateTable(ByVal Table As String, ByVal Cond() As Object, ByVal ParamArray Pairs() As Object)
        Pairs = Flat(Pairs)
        Using Cn = Connection(), Cmd As New MySqlCommand("", Cn)
            Dim Sets As New List(Of String)
            For i As Integer = 0 To Pairs.Length - 2 Step 2
                Sets.Add(CStr(Pairs(i)) & " = @u" & Sets.Count)
                Cmd.Parameters.AddWithValue("@u" & (Sets.Count - 1), If(Pairs(i + 1), DBNull.Value))
            Next
            Cmd.CommandText = "UPDATE " & Table & " SET " & String.Join(", ", Sets) & Where(Cond, Cmd)
            Cn.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>True when Table has a row for Cond; with ShowMessage it says that Args(0) Args(1) already exists.</summary>
    Public Function Exist(ByVal Table As String, ByVal Field As String, ByVal Cond() As Object, ByVal Args() As String, Optional ByVal ShowMessage As Boolean = True) As Boolean
        If GetTable(Table, Field, Nothing, Cond).Rows.Count = 0 Then Return False
        If ShowMessage Then MsgBox("The " & Args(0) & ": '" & Args(1) & "' is already existed.", MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>The first declared name of Value (ADD, not INS or W), whichever spelling the form used.</summary>
    Private Function FirstName(ByVal Value As [Enum]) As String
        Return Value.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).First(Function(f) f.GetValue(Nothing).Equals(Value)).Name
    End Function

    ''' <summary>A line of the log: who did Action on record Id of Kind, and when.</summary>
    Public Sub MyLog(ByVal Kind As ModuleType, ByVal Action As ActionType, ByVal Id As String)
        InsertTable("dorvolio_sys_log", "var_modid", Kind.ToString, "var_action", FirstName(Action), "var_num", Id, "var_user", UID)
    End Sub

    ''' <summary>The tables and columns that refer to a record of each list.</summary>
    Private ReadOnly References As New Dictionary(Of String, String()()) From {
        {"MT_UOM", {New String() {"dorvolio_mt_ite_pri", "var_uomid"}}},
        {"MT_PRI_COD", {New String() {"dorvolio_mt_ite_pri", "var_pricecode"}}},
        {"MT_OPT", {New String() {"dorvolio_mt_of_value", "int_id"}}},
        {"SCH_PROG_TYPE", {New String() {"sch_grade", "var_prog_type"}, New String() {"sch_class", "var_prog_type"}, New String() {"dorvolio_mt_ite_pri", "var_prog_type"}}},
        {"SCH_GRADE", {New String() {"sch_class", "var_grade"}, New String() {"dorvolio_mt_ite_pri", "var_grade"}}},
        {"SCH_SESSION", {New String() {"sch_class", "var_sess"}, New String() {"dorvolio_mt_ite_pri", "var_sess"}}},
        {"SCH_TERM_TYPE", {New String() {"sch_prog_type", "var_term_type"}, New String() {"sch_term", "var_term_type"}}}}

    ''' <summary>True (after a message) when another table refers to record Id of list Key.</summary>
    Public Function SysInUsed(ByVal Key As String, ByVal Id As String) As Boolean
        If Not References.ContainsKey(Key) Then Return False
        For Each Ref In References(Key)
            If GetTable(Ref(0), Ref(1), Nothing, {Ref(1), "=", Id}).Rows.Count > 0 Then
                MsgBox("The code '" & Id & "' is in use in " & Ref(0) & ". It can't be deleted.", MsgBoxStyle.Exclamation, AppMsg)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True (after a message, with the cursor in it) when Box is empty or names no row of Table
    ''' for Cond; Args(0) names the field.
    ''' </summary>
    Public Function InvalidTextBoxDatabase(ByVal Box As TextBox, ByVal Args() As String, ByVal Table As String, ByVal Field As String, ByVal ParamArray Cond() As Object) As Boolean
        If Box.Text.Trim <> "" AndAlso GetTable(Table, Field, Nothing, Cond).Rows.Count > 0 Then Return False
        Loading_Message(MSG_TYPE.Warning, MSG_KEY.INVALID, Args)
        Box.Focus()
        Return True
    End Function

    ''' <summary>Fills Boxes(i) with the names of the system type Types(i) of the form Key (dorvolio_sys_type).</summary>
    Public Sub LoadSysType(ByVal Key As String, ByVal Boxes() As ComboBox, ByVal Types() As String)
        For i As Integer = 0 To Boxes.Length - 1
            Boxes(i).Items.Clear()
            For Each r As DataRow In GetTable("dorvolio_sys_type", "var_name", "int_sort", {"var_modid", "=", Key, "AND", "var_type", "=", Types(i)}).Rows
                Boxes(i).Items.Add(r(0))
            Next
        Next
    End Sub

    ''' <summary>Shows or hides the controls.</summary>
    Public Sub VisibleCtrl(ByVal Value As Boolean, ByVal ParamArray Ctrls() As Control)
        For Each C In Ctrls
            C.Visible = Value
        Next
    End Sub

    ''' <summary>
    ''' Sets From and To to the dates of the range named in Range (the list DATE_RANGE of
    ''' dorvolio_sys_type); another name leaves them for the user to set.
    ''' </summary>
    Public Sub LoadSysDateRange(ByVal Range As ComboBox, ByVal [From] As DateTimePicker, ByVal [To] As DateTimePicker)
        Dim D As Date = Today, F As Date, T As Date
        Select Case Range.Text
            Case "Today" : F = D : T = D
            Case "This Month" : F = New Date(D.Year, D.Month, 1) : T = F.AddMonths(1).AddDays(-1)
            Case "Last Month" : F = New Date(D.Year, D.Month, 1).AddMonths(-1) : T = F.AddMonths(1).AddDays(-1)
            Case "This Year" : F = New Date(D.Year, 1, 1) : T = New Date(D.Year, 12, 31)
            Case "Last Year" : F = New Date(D.Year - 1, 1, 1) : T = New Date(D.Year - 1, 12, 31)
            Case Else : Return
        End Select
        [From].Value = F : [To].Value = T
    End Sub

    Private ReadOnly KhmerDigits() As String = {"", "មួយ", "ពីរ", "បី", "បួន", "ប្រាំ", "ប្រាំមួយ", "ប្រាំពីរ", "ប្រាំបី", "ប្រាំបួន"}
    Private ReadOnly KhmerTens() As String = {"", "ដប់", "ម្ភៃ", "សាមសិប", "សែសិប", "ហាសិប", "ហុកសិប", "ចិតសិប", "ប៉ែតសិប", "កៅសិប"}

    ''' <summary>A whole amount in Khmer words, as 1,250 gives មួយពាន់ពីររយហាសិប.</summary>
    Public Function ToKhmerWord(ByVal Amount As Double) As String
        Dim N As Long = CLng(Math.Floor(Math.Abs(Amount)))
        If N = 0 Then Return "សូន្យ"
        Dim Words As New Text.StringBuilder
        If N >= 1000000 Then Words.Append(ToKhmerWord(N \ 1000000) & "លាន") : N = N Mod 1000000
        For Each Unit In {New With {.Size = 100000L, .Name = "សែន"}, New With {.Size = 10000L, .Name = "ម៉ឺន"}, New With {.Size = 1000L, .Name = "ពាន់"}, New With {.Size = 100L, .Name = "រយ"}}
            If N >= Unit.Size Then Words.Append(KhmerDigits(CInt(N \ Unit.Size)) & Unit.Name) : N = N Mod Unit.Size
        Next
        Return Words.Append(KhmerTens(CInt(N \ 10)) & KhmerDigits(CInt(N Mod 10))).ToString
    End Function

    ''' <summary>Enables or disables the controls and menu items.</summary>
    Public Sub EnableCtrl(ByVal Value As Boolean, ByVal ParamArray Ctrls() As Object)
        For Each C In Ctrls
            C.Enabled = Value
        Next
    End Sub

    ''' <summary>True (after a message, with the cursor in it) when nothing of the list is chosen in Box; Args(0) names it.</summary>
    Public Function InvalidComboBox(ByVal Box As ComboBox, ByVal ParamArray Args() As String) As Boolean
        If Box.SelectedIndex >= 0 Then Return False
        MsgBox("Please select the " & Args(0) & ".", MsgBoxStyle.Exclamation, AppMsg)
        Box.Focus()
        Return True
    End Function

    ''' <summary>Empties text boxes and grids, unticks check boxes, unselects combo boxes, sets dates to today; Focus puts the cursor in the first.</summary>
    Public Sub ClearCtrl(ByVal Ctrls() As Control, ByVal Focus As Boolean)
        For Each C In Ctrls
            If TypeOf C Is CheckBox Then
                DirectCast(C, CheckBox).Checked = False
            ElseIf TypeOf C Is DateTimePicker Then
                DirectCast(C, DateTimePicker).Value = Today
            ElseIf TypeOf C Is DataGridView Then
                DirectCast(C, DataGridView).Rows.Clear()
            ElseIf TypeOf C Is ComboBox Then
                DirectCast(C, ComboBox).SelectedIndex = -1
            Else
                C.Text = ""
            End If
        Next
        If Focus AndAlso Ctrls.Length > 0 Then Ctrls(0).Focus()
    End Sub

    ''' <summary>
    ''' Unbound grid columns, named and headed Names, sized by the weights Widths; the columns named
    ''' in Special take the kind in Types. Rows are selected whole.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub GridHeader(ByVal DGV As DataGridView, ByVal Names() As String, ByVal Widths() As Integer, Optional ByVal Special() As String = Nothing, Optional ByVal Types() As ColumnType = Nothing, Optional ByVal Format() As String = Nothing)
        DGV.Columns.Clear()
        DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        For i As Integer = 0 To Names.Length - 1
            Dim k As Integer = If(Special Is Nothing, -1, Array.IndexOf(Special, Names(i)))
            Dim Col As DataGridViewColumn = New DataGridViewTextBoxColumn
            If k >= 0 AndAlso Types(k) = ColumnType.CBX Then Col = New DataGridViewCheckBoxColumn
            If k >= 0 AndAlso Types(k) = ColumnType.DateTime Then Col = New CalendarColumn With {.ValueType = GetType(DateTime)}
            Col.Name = Names(i) : Col.HeaderText = Names(i) : Col.FillWeight = Widths(i)
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
            DGV.Columns.Add(Col)
        Next
    End Sub

    ''' <summary>Makes the named columns read-only (or editable).</summary>
    Public Sub GridCellReadOnly(ByVal Value As Boolean, ByVal DGV As DataGridView, ByVal ParamArray Names() As String)
        For Each Name In Names
            DGV.Columns(Name).ReadOnly = Value
        Next
    End Sub

    ''' <summary>
    ''' Fills the grid with a page of Pro_ProcedureName, called with Param as P1, P2, ... then the page
    ''' and PageSize. Mode 2 and 3 show page Page (0 is the first), mode 4 the last. The procedure
    ''' returns the rows, then the record count, the page it shows and the page count. Mode 2 loads
    ''' the list; modes 3 and 4 page the grid's last loaded list, as another form may have set both since.
    ''' </summary>
    Public Sub Pagination_GridView(ByVal DGV As DataGridView, ByVal T_Page As ToolStripItem, ByVal L_Page As ToolStripItem, ByVal Mode As Integer, Optional ByVal Page As Integer = 0)
        If Mode = 2 Then Lists.Remove(DGV)
        Dim List = Lists.GetValue(DGV, Function(g) Tuple.Create(Pro_ProcedureName, Param.ToList))
        Dim Ds = GetProcedure(List.Item1, Numbered(List.Item2.Concat(New Object() {If(Mode = 4, Integer.MaxValue, Math.Max(Page, 1)), PageSize})))
        Dim Rows As New List(Of DataGridViewRow)
        For Each r As DataRow In Ds.Tables(0).Rows
            Dim Row As New DataGridViewRow
            Row.CreateCells(DGV, r.ItemArray.Take(DGV.ColumnCount).Select(Function(v) If(IsDBNull(v), Nothing, v)).ToArray)
            Rows.Add(Row)
        Next
        DGV.Rows.Clear()
        DGV.Rows.AddRange(Rows.ToArray)
        Dim Info As DataRow = Ds.Tables(1).Rows(0)
        T_Page.Text = Info(1)
        L_Page.Text = If(Rows.Count = 0, "No record in page " & Info(1), Info(0) & " record(s), page " & Info(1) & " of " & Info(2))
    End Sub

    ''' <summary>
    ''' Builds the grid's columns from the layout stored under Key and Caption in dorvolio_sys_grid.
    ''' Column names are the header texts. Types: TEXT, DOUBLE, INTEGER, CHECK, DATE (a CalendarColumn); a button column shows
    ''' the grid's in-cell button; width 0 hides a column.
    ''' </summary>
    Public Sub GridProperty(ByVal Key As String, ByVal Caption As String, ByVal DGV As DataGridView)
        Dim Dt = GetTable("dorvolio_sys_grid", "var_name, var_type, int_width, int_dec, tin_readonly, tin_button", "int_line", {"var_key", "=", Key, "AND", "var_caption", "=", Caption})
        Dim Grid As CustomDataGridView = TryCast(DGV, CustomDataGridView)
        Dim Buttons As New List(Of Integer), Doubles As New List(Of Integer), DoubleFormats As New List(Of String), Integers As New List(Of Integer)
        DGV.Columns.Clear()
        For Each r As DataRow In Dt.Rows
            Dim Col As DataGridViewColumn
            Select Case UCase(r("var_type"))
                Case "CHECK" : Col = New DataGridViewCheckBoxColumn
                Case "DATE" : Col = New CalendarColumn With {.ValueType = GetType(DateTime)}
                Case Else : Col = New DataGridViewTextBoxColumn
            End Select
            Col.Name = r("var_name") : Col.HeaderText = r("var_name")
            Col.ReadOnly = ToBoolean(r("tin_readonly"))
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
            If ToDouble(r("int_width"), 0) > 0 Then Col.Width = r("int_width") Else Col.Visible = False
            Dim Index As Integer = DGV.Columns.Add(Col)
            Select Case UCase(r("var_type"))
                Case "DOUBLE"
                    Doubles.Add(Index) : DoubleFormats.Add("N" & ToDouble(r("int_dec"), 0))
                    Col.DefaultCellStyle.Format = DoubleFormats.Last
                    Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "INTEGER"
                    Integers.Add(Index)
                    Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
            If ToBoolean(r("tin_button")) Then Buttons.Add(Index)
        Next
        If Grid IsNot Nothing Then
            Grid.ShowButtonIndex = Buttons.ToArray
            Grid.IsNumberDoubleIndex = Doubles.ToArray
            Grid.IsNumberDoubleFormatIndex = DoubleFormats.ToArray
            Grid.IsNumberIntegerIndex = Integers.ToArray
        End If
    End Sub

    ''' <summary>
    ''' True (after a message) when the current user's role lacks the right on FormName.
    ''' </summary>
    Public Function MyPermission(ByVal Kind As FrmRep, ByVal Right As Permission, ByVal FormName As String) As Boolean
        Dim Dt = GetTable("dorvolio_sys_user T1 INNER JOIN dorvolio_user_per_frm T2 ON T2.int_id = T1.int_roleid", "T2.tin_per" & CInt(Right), Nothing, {"T1.var_id", "=", UID, "AND", "T2.var_modid", "=", FormName})
        If Dt.Rows.Count > 0 AndAlso ToBoolean(Dt.Rows(0)(0)) Then Return False
        MsgBox("You have no permission to " & FirstName(Right) & " in " & FormName & ".", MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>
    ''' The value of ARR_INDEX that makes the next move (MOVE_N) show record Id of Table: its
    ''' position in var_id order, less one. Cond is a further condition of the rows counted.
    ''' </summary>
    Public Function INDEX_NUM(ByVal Table As String, ByVal Id As String, Optional ByVal Cond As String = "") As Integer
        Return CInt(GetTable(If(Cond = "", Table, "(SELECT var_id FROM " & Table & " WHERE " & Cond & ") T"), "COUNT(*)", Nothing, {"var_id", "<", Id}).Rows(0)(0)) - 1
    End Function

    ''' <summary>Shows the first record of TableName in OrderBy (see MoveTo).</summary>
    Public Sub MOVE_F(ByVal TableName As String, ByVal Field As String, ByVal OrderBy As String, ByVal Slot As OFFSET, ByVal Ctr() As Control, ByVal Cond() As Object, Optional ByVal Focus As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Focus, 0)
    End Sub

    ''' <summary>Shows the record before the one shown; with none shown, the last.</summary>
    Public Sub MOVE_P(ByVal TableName As String, ByVal Field As String, ByVal OrderBy As String, ByVal Slot As OFFSET, ByVal Ctr() As Control, ByVal Cond() As Object, Optional ByVal Focus As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Focus, If(ARR_INDEX(Slot) < 0, Integer.MaxValue, ARR_INDEX(Slot) - 1))
    End Sub

    ''' <summary>Shows the record after the one shown; with none shown, the first.</summary>
    Public Sub MOVE_N(ByVal TableName As String, ByVal Field As String, ByVal OrderBy As String, ByVal Slot As OFFSET, ByVal Ctr() As Control, ByVal Cond() As Object, Optional ByVal Focus As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Focus, ARR_INDEX(Slot) + 1)
    End Sub

    ''' <summary>Shows the last record.</summary>
    Public Sub MOVE_L(ByVal TableName As String, ByVal Field As String, ByVal OrderBy As String, ByVal Slot As OFFSET, ByVal Ctr() As Control, ByVal Cond() As Object, Optional ByVal Focus As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Focus, Integer.MaxValue)
    End Sub

    ''' <summary>
    ''' Shows the record at Position (kept within the first and the last) of TableName's rows for
    ''' Cond in OrderBy: Field's values go to the controls Ctr in order, ARR_INDEX(Slot) keeps the
    ''' position and Ctr(Focus) gets the cursor. With no rows the controls are emptied.
    ''' </summary>
    Private Sub MoveTo(ByVal TableName As String, ByVal Field As String, ByVal OrderBy As String, ByVal Slot As OFFSET, ByVal Ctr() As Control, ByVal Cond() As Object, ByVal Focus As Integer, ByVal Position As Integer)
        Dim Count As Integer = CInt(GetTable(TableName, "COUNT(*)", Nothing, Cond).Rows(0)(0))
        If Count = 0 Then ARR_INDEX(Slot) = -1 : ClearCtrl(Ctr, False) : Return
        ARR_INDEX(Slot) = Math.Max(0, Math.Min(Position, Count - 1))
        Dim Row As DataRow = GetTable(TableName, Field, OrderBy, Cond, Nothing, {ARR_INDEX(Slot), 1}).Rows(0)
        For i As Integer = 0 To Ctr.Length - 1
            If TypeOf Ctr(i) Is DateTimePicker Then
                DirectCast(Ctr(i), DateTimePicker).Value = If(IsDBNull(Row(i)), Today, CDate(Row(i)))
            ElseIf TypeOf Ctr(i) Is ComboBox AndAlso DirectCast(Ctr(i), ComboBox).ValueMember <> "" Then
                DirectCast(Ctr(i), ComboBox).SelectedValue = Row(i)
            ElseIf TypeOf Ctr(i) Is CheckBox Then
                DirectCast(Ctr(i), CheckBox).Checked = ToBoolean(Row(i))
            Else
                Ctr(i).Text = NullOK(Row(i))
            End If
        Next
        Ctr(Focus).Focus()
    End Sub

    Public Enum Enum_FieldType
        ZeroValue
    End Enum

    ''' <summary>Puts zero in a number box (ZeroValue), with Separator and the decimals of percentages.</summary>
    Public Sub ApplyDecimalPlace(ByVal Box As TextBox, ByVal Kind As Enum_FieldType, ByVal Separator As String)
        Box.Text = "0" & Separator & New String("0"c, P_DEC_PER_SYS)
    End Sub

    Public Function DirectoryExists(ByVal Path As String) As Boolean
        Return IO.Directory.Exists(Path)
    End Function

    ''' <summary>Saves at Path a copy of Picture 100 pixels wide.</summary>
    Public Sub ResizeImage(ByVal Picture As Bitmap, ByVal Path As String)
        Using Thumb As New Bitmap(Picture, 100, Math.Max(1, Picture.Height * 100 \ Math.Max(1, Picture.Width)))
            Thumb.Save(Path)
        End Using
    End Sub

    ''' <summary>Value as a number as it is, not rounded.</summary>
    Public Function ToDoubleNoRound(ByVal Value As Object) As Double
        Return ToDouble(Value)
    End Function

    ''' <summary>The due date of a document dated [Date] under payment term Term (its net due days).</summary>
    Public Function SysDueDate(ByVal Term As String, ByVal [Date] As DateTime) As DateTime
        Dim Dt = GetTable("dorvolio_mt_pmt_term", "int_daydue", Nothing, {"var_id", "=", Term})
        Return [Date].AddDays(If(Dt.Rows.Count = 0, 0, ToDouble(Dt.Rows(0)(0), 0)))
    End Function

    ''' <summary>True (after a message) when the current user's role hides costs (other right HIDE_COST).</summary>
    Public Function MyPermissionHideCost() As Boolean
        Dim Dt = GetTable("dorvolio_sys_user T1 INNER JOIN dorvolio_user_per_oth T2 ON T2.int_id = T1.int_roleid", "T2.tin_per", Nothing, {"T1.var_id", "=", UID, "AND", "T2.var_othid", "=", "HIDE_COST"})
        If Dt.Rows.Count = 0 OrElse Not ToBoolean(Dt.Rows(0)(0)) Then Return False
        MsgBox("You have no permission to see the cost.", MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>The form of the main window named Name (Tag Key) that is open, or Nothing.</summary>
    Public Function GetChild(ByVal Name As String, ByVal Key As String) As Form
        Return F.MdiChildren.FirstOrDefault(Function(c) c.Name = Name AndAlso NullOK(c.Tag) = Key)
    End Function

    ''' <summary>The day of Value, for a DATE column.</summary>
    Public Function ToDateTime(ByVal Value As Date) As DateTime
        Return Value.Date
    End Function

    ''' <summary>"" for Nothing and DBNull, otherwise the value as text; a date as the program shows dates (dd-MMM-yyyy).</summary>
    Public Function NullOK(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        If TypeOf Value Is DateTime Then Return CDate(Value).ToString(If(CDate(Value).TimeOfDay = TimeSpan.Zero, "dd-MMM-yyyy", "dd-MMM-yyyy HH:mm:ss"))
        Return CStr(Value)
    End Function

    ''' <summary>A number from any cell or text value, rounded to Decimals (by default as it is); blank or bad input gives 0.</summary>
    Public Function ToDouble(ByVal Value As Object, Optional ByVal Decimals As Integer = 15) As Double
        Dim Result As Double
        If Value Is Nothing OrElse IsDBNull(Value) OrElse Not Double.TryParse(CStr(Value), Result) Then Return 0
        Return Math.Round(Result, Decimals, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>Value as a number with Decimals decimals and thousands separators, as "1,234.50".</summary>
    Public Function ToDoubleFormat(ByVal Value As Object, ByVal Decimals As Integer) As String
        Return ToDouble(Value, Decimals).ToString("N" & Decimals)
    End Function

    ''' <summary>Lets only digits, one decimal point and editing keys into the box Sender.</summary>
    Public Sub DoubleInput(ByVal e As KeyPressEventArgs, ByVal Sender As Object)
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        e.Handled = e.KeyChar <> "."c OrElse CStr(Sender.Text).Contains(".")
    End Sub

    ''' <summary>Lets only digits and editing keys into a box.</summary>
    Public Sub IntegerInput(ByVal e As KeyPressEventArgs, ByVal Sender As Object)
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar))
    End Sub

    ''' <summary>A formatted number back to plain digits, as "1,234.50" to "1234.50".</summary>
    Public Function ToDFNum(ByVal Text As String) As String
        Return NullOK(Text).Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
    End Function

    ''' <summary>True for True, "True", 1 or "1"; False for anything else, DBNull and Nothing included.</summary>
    Public Function ToBoolean(ByVal Value As Object) As Boolean
        If Value Is Nothing OrElse IsDBNull(Value) Then Return False
        Dim B As Boolean
        If Boolean.TryParse(CStr(Value), B) Then Return B
        Return ToDouble(Value, 0) <> 0
    End Function

    ''' <summary>The image in the file at Path, or Nothing when it is missing or no image.</summary>
    Public Function SafeImageFromFile(ByVal Path As String) As Image
        Try
            ' The stream stays open with the image, which keeps its format (PNG, JPEG, ...); the file does not.
            Return Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Path)))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shows on Item how many files are attached to Key ("MODULE\code", a folder under AttachFolder).
    ''' Status is the record's status where it has one.
    ''' </summary>
    Public Sub MyAttachFile(ByVal Key As String, Optional ByVal Status As String = "", Optional ByVal Item As ToolStripItem = Nothing)
        Dim Folder As String = IO.Path.Combine(AttachFolder, Key.Replace("\", IO.Path.DirectorySeparatorChar))
        Dim Count As Integer = If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder).Length, 0)
        Item.Text = Text.RegularExpressions.Regex.Replace(Item.Text, " \(\d+\)$", "") & If(Count > 0, " (" & Count & ")", "")
    End Sub

    ''' <summary>Items that don't fit on the menu go to its overflow button.</summary>
    Public Sub MyOverFlowMenuStrip(ByVal Menu As ToolStrip)
        Menu.CanOverflow = True
        For Each Item As ToolStripItem In Menu.Items
            Item.Overflow = ToolStripItemOverflow.AsNeeded
        Next
    End Sub

    ''' <summary>Gives Form the main window's icon.</summary>
    Public Sub MyIcon(ByVal Form As Form)
        If F IsNot Nothing AndAlso F IsNot Form Then Form.Icon = F.Icon
    End Sub
End Module
