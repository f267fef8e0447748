' Helper routines for the item-generator form, most of them one-line predicates or actions on a
' single control or grid row. The nested MT_ITE class holds the state of one generation run:
' company code, output folder, default currency and price code, and a barcode series counter.
' Add_New_Data turns each DGV1 row into rows of Var_DataSet tables 0, 1, 4, 5 and 6 and saves the
' row's picture and a thumbnail to disk. Spec grid rows go to table 2 through
' Add_ITE_SPEC_SPECIFIC and Add_ITE_SPEC_PACKAGE. ReadHeaderInfo must fill VarCurr and Varprice,
' and Varname, SeriesID and SeriesLenght must be set, before Add_New_Data runs.
Imports System.IO
Imports System.Drawing.Imaging
Imports CustomClass
Partial Public Class MT_ITE_MAIN
    Inherits Form

#Region "Function"

#Region "Control"
    Private Shared Sub Clear_Data(Ctrl As Control)
        ' Select Case True runs only the first branch whose type test matches; other control types
        ' are left unchanged.
        Select Case True
            Case TypeOf Ctrl Is ComboBox
                ' Both the selection and the text are reset, so the box shows nothing even when
                ' text was typed in.
                TryCast(Ctrl, ComboBox).SelectedValue = -1
                Ctrl.Text = ""
            Case TypeOf Ctrl Is FlowLayoutPanel
                Ctrl.Controls.Clear()
        End Select
    End Sub
    Private Shared Sub Clear_Combobox(Ctrl As Control)
        TryCast(Ctrl, ComboBox).SelectedValue = -1
        Ctrl.Text = ""
    End Sub
    Private Shared Function Is_ComboBox(Ctrl As Control) As Boolean
        Return TypeOf Ctrl Is ComboBox
    End Function
    Private Shared Function Is_FlowLayoutPanel(Ctrl As Control) As Boolean
        Return TypeOf Ctrl Is FlowLayoutPanel
    End Function
    Private Shared Function Has_Controls(Ctrl As Control) As Boolean
        Return Ctrl.Controls.Count > 0
    End Function
    Private Sub Add_new_row(c As List(Of Control))
        ' Every control must be a MyLable, or TryCast yields Nothing and the lambda throws. With
        ' keys "A","B" and texts "Red","L", S is "A,B" and S0 is "Red , L"; Add_New_Data later
        ' splits both on "," and pairs them by position.
        Dim S As String = String.Join(",", c.Select(Function(c1) TryCast(c1, MyLable).MyKey))
        Dim S0 As String = String.Join(" , ", c.Select(Function(c1) TryCast(c1, MyLable).Text.Trim))
        ' The twelve values follow DGV1's column order: cell 0 is the check box, cells 3 and 7 are
        ' boolean flags, and the last cell holds the image.
        DGV1.Rows.Add(False, S, S0, False, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "Save"
    Private Shared Sub Delete_File(f As String)
        My.Computer.FileSystem.DeleteFile(f)
    End Sub
    Private Shared Function Is_Not_New_Row(r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function
#End Region

#Region "Delete"
    'Delete Image From Local
    Private Shared Sub Delete_Image(f As String)
        ' Deletes permanently, without the recycle bin, shows a dialog only on error, and does
        ' nothing if the user cancels.
        My.Computer.FileSystem.DeleteFile(f, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
    End Sub
    Private Shared Sub Delete_Image_File(p As String)
        My.Computer.FileSystem.DeleteFile(p, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
    End Sub
#End Region

#Region "Browse"
    Private Shared Function Is_PictureBox(Ctrl As Control) As Boolean
        Return TypeOf Ctrl Is PictureBox
    End Function
    Private Shared Sub Delete_ctrl_after_delete(Picbox As Control)
        Picbox.Controls.Clear()
    End Sub
    Private Sub Add_DoubleClick_To_Pic(Ctrl As Control)
        Select Case True
            Case TypeOf Ctrl Is FlowLayoutPanel
                ' Only direct children of the panel are checked, and only PictureBoxes get the
                ' handler.
                For Each ctrl1 As Control In Ctrl.Controls.OfType(Of Control)
                    Dim ctrl01 As Control = ctrl1
                    ' Each call adds one more handler, so calling this twice on the same control
                    ' makes Pic_DoubleClick run twice per double-click.
                    If TypeOf ctrl01 Is PictureBox Then AddHandler ctrl01.DoubleClick, AddressOf Pic_DoubleClick
                Next
            Case TypeOf Ctrl Is PictureBox
                AddHandler Ctrl.DoubleClick, AddressOf Pic_DoubleClick
        End Select
    End Sub
#End Region

#Region "Generator"
    Private Sub Add_New_UOM(r As DataRow)
        ' The DataRow's columns must be in the same order and count as DGV1's columns.
        DGV1.Rows.Add(r.ItemArray)
    End Sub

    Private Sub Add_New_Spec(r As DataRow)
        ' Only a category of "SPECIFIC" (any case) in column 2 goes to DGV2; every other value
        ' goes to DGV3.
        Select Case NullOK(r(2)).ToUpper
            Case "SPECIFIC"
                DGV2.Rows.Add({r(0), r(1)})
            Case Else
                DGV3.Rows.Add({r(0), r(1)})
        End Select
    End Sub
#End Region

#End Region

#Region "Generator"
    Private Shared Sub Purge_Data_Generator(Ctrl As Control)
        ' Ctrl must be a ComboBox, otherwise TryCast gives Nothing and this line throws.
        TryCast(Ctrl, ComboBox).DataSource = Nothing
    End Sub
#End Region

#Region "Load"
    Private Shared Function Get_Item_ID(r As DataGridViewRow) As String
        Return NullOK(r.Cells("Item ID").Value)
    End Function
    Private Shared Sub Purge_Ctrl_Main(Ctrl As Control)
        Ctrl.Controls.Clear()
    End Sub
#End Region

#Region "Grid"
    Private Shared Function Is_Checked(r As DataGridViewRow) As Boolean
        ' Column 0 is the row's selection check box.
        Return ToBoolean(r.Cells(0).Value)
    End Function
    Private Shared Function Get_Row(r As DataGridViewRow) As DataGridViewRow
        Return r
    End Function
    Private Sub Clear_Row_Image(r As DataGridViewRow)
        ' The last column holds the picture; the row height is set back to 23 once the picture is
        ' removed.
        r.Cells(DGV1.ColumnCount - 1).Value = Nothing
        r.Height = 23
    End Sub
    Private Sub Remove_Row(r As DataGridViewRow)
        DGV1.Rows.Remove(r)
    End Sub
    Private Shared Sub Set_Cell3_True(r As DataGridViewRow)
        ' Cells 3 and 7 are the two flags that Add_New_Data writes into table 0.
        r.Cells(3).Value = True
    End Sub
    Private Shared Sub Set_Cell3_False(r As DataGridViewRow)
        r.Cells(3).Value = False
    End Sub
    Private Shared Sub Set_Cell7_True(r As DataGridViewRow)
        r.Cells(7).Value = True
    End Sub
    Private Shared Sub Set_Cell7_False(r As DataGridViewRow)
        r.Cells(7).Value = False
    End Sub
#End Region

#Region "Thumb"
    Private Shared Sub Add_Control_Group(Groups As List(Of List(Of Control)), c As List(Of Control))
        Groups.Add(c)
    End Sub
    Private Shared Sub Add_Control(Group As List(Of Control), s As Control)
        Group.Add(s)
    End Sub
    Private Shared Sub Add_ThumbImg(ThumbImg As List(Of List(Of Control)), c As Control)
        Dim Thumb As New List(Of Control)
        ' Copies the children into a new list, so later changes to c.Controls do not change the
        ' stored group.
        c.Controls.Cast(Of Control).ToList.ForEach(Sub(c1) Thumb.Add(c1))
        ThumbImg.Add(Thumb)
    End Sub
#End Region

    Partial Friend Class MT_ITE
        Public COM_CODE As String
        Public MT_ITE_FOLDER As String
        Public VarCurr As String
        Public SeriesID As Integer
        Public SeriesLenght As Integer
        Public Varbarcode As String
        Public Varname As String
        Public Varprice As String
        Public MT_ITE_Class As MT_ITE_MAIN

        ''' <summary>
        ''' The key in column 0 is compared in upper case; any key other than these two is ignored.
        ''' </summary>
        Sub ReadHeaderInfo(r As DataRow)
            Dim v1 As String = NullOK(r(0)).ToUpper

            Select Case v1
                Case "DEFAULTCURRENCY"
                    VarCurr = r(1)
                Case "DEFAULTPRICECODE"
                    Varprice = r(1)
            End Select
        End Sub

        Public Function Is_Item_Image(f As String) As Boolean
            ' The pictures of this item only: "MAIN_ITEM_<code>_<variant>" and "MAIN_ITEM_<code>_P<n>".
            Return Path.GetFileNameWithoutExtension(f).StartsWith("MAIN_ITEM_" & COM_CODE & "_")
        End Function

        Public Sub Add_New_Data(R As DataGridViewRow)
            Dim SaveImage As String
            Dim Price As Double
            Dim i As Integer
            Dim SpecNames() As String
            If NullOK(R.Cells(10).Value) = "" Then
                ' A missing barcode is built from the series. With Varname "SH", SeriesID 7 and
                ' SeriesLenght 4, the format "D4" gives "SH0007".
                Varbarcode = Varname & SeriesID.ToString("D" & SeriesLenght)
            Else
                Varbarcode = CStr(R.Cells(10).Value)
            End If
            MT_ITE_Class.Var_DataSet.Tables(0).Rows.Add(COM_CODE, _
                                                        Varbarcode, _
                                                        R.Cells(2).Value, _
                                                        ToBoolean(R.Cells(3).Value), _
                                                        ToBoolean(R.Cells(7).Value), _
                                                        ToDouble(R.Cells(8).Value, MT_ITE_Class.Var_Decimal_Qty), _
                                                        ToDouble(R.Cells(9).Value, MT_ITE_Class.Var_Decimal_Qty))
            SaveImage = ""
            Try
                ' The last column holds the image. Any failure in this block is swallowed; if it
                ' happens before the name is built, SaveImage stays empty in the table 4 row.
                Dim Var_StrImage As Image = CType(R.Cells(MT_ITE_Class.DGV1.ColumnCount - 1).Value, Image)
                If Not IsNothing(Var_StrImage) Then
                    Dim TempBitMap As New Bitmap(Var_StrImage)
                    ' The extension is the matching encoder's format description in lower case,
                    ' for example "png" or "jpeg". If no encoder matches, FirstOrDefault returns
                    ' Nothing and the exception is caught.
                    SaveImage = "MAIN_ITEM_" & COM_CODE & "_" & Varbarcode & "." & ImageCodecInfo.GetImageEncoders().FirstOrDefault(Function(v) v.FormatID = Var_StrImage.RawFormat.Guid).FormatDescription.ToLower
                    ' CreateDirectory also creates the MT_ITE parent folder, so the full-size save
                    ' on the next line has a folder to write into.
                    If Not DirectoryExists(MT_ITE_FOLDER & "\MT_ITE\thumb") Then Directory.CreateDirectory(MT_ITE_FOLDER & "\MT_ITE\thumb")
                    TempBitMap.Save(Path.Combine(MT_ITE_FOLDER, "MT_ITE", SaveImage), Var_StrImage.RawFormat)
                    ' The thumbnail keeps the same file name in the thumb subfolder, so
                    ' Is_Item_Image matches both copies.
                    ResizeImage(TempBitMap, Path.Combine(MT_ITE_FOLDER, "MT_ITE", "thumb", SaveImage))
                End If
            Catch ex As Exception
            End Try
            ' The item name is the English base name followed by the variant's spec names from
            ' cell 2.
            MT_ITE_Class.Var_DataSet.Tables(4).Rows.Add(Varbarcode, _
                                                        MT_ITE_Class.T_NAME_EN.Text.Trim & " " & NullOK(R.Cells(2).Value), _
                                                        "Inventory Part", _
                                                        MT_ITE_Class.T_GRO.Text.Trim, _
                                                        MT_ITE_Class.T_UOM.Text.Trim, _
                                                        NullOK(R.Cells(4).Value), _
                                                        NullOK(R.Cells(5).Value), _
                                                        COM_CODE, _
                                                        MT_ITE_Class.C_PREFIX.SelectedValue, _
                                                        SaveImage)
            ' Each variant gets one unit row in the base UOM with every factor set to 1.
            MT_ITE_Class.Var_DataSet.Tables(5).Rows.Add(Varbarcode, MT_ITE_Class.T_UOM.Text.Trim, 1, 1, 1, 1, 1)
            Price = ToDouble(R.Cells(6).Value, MT_ITE_Class.Var_Decimal_Price)
            ' A zero or negative price writes no price row.
            If Price > 0 Then
                MT_ITE_Class.Var_DataSet.Tables(6).Rows.Add(Varbarcode, Varprice, MT_ITE_Class.T_UOM.Text.Trim, VarCurr, 1, Price)
            End If
            i = 0
            ' Keys in cell 1 and names in cell 2 are paired by position. The names are trimmed
            ' because Add_new_row joins them with " , ". If cell 1 has more parts than cell 2,
            ' SpecNames(i) throws.
            SpecNames = NullOK(R.Cells(2).Value).Split(","c)
            NullOK(R.Cells(1).Value).Split(","c).ToList.ForEach(Sub(s)
                                                                    MT_ITE_Class.Var_DataSet.Tables(1).Rows.Add(COM_CODE, Varbarcode, SpecNames(i).Trim, s)
                                                                    i += 1
                                                                End Sub)
            ' Only a generated barcode is written back and advances the counter. Running the same
            ' row again reuses that barcode and does not use up another series number.
            If NullOK(R.Cells(10).Value) = "" Then
                R.Cells(10).Value = Varbarcode
                SeriesID += 1
            End If
        End Sub

        Public Sub Add_ITE_SPEC_SPECIFIC(R As DataGridViewRow)
            ' The "Specific" and "Package" tags match the split in Add_New_Spec, where SPECIFIC
            ' rows go to DGV2 and all others to DGV3.
            MT_ITE_Class.Var_DataSet.Tables(2).Rows.Add(COM_CODE, NullOK(R.Cells(0).Value), NullOK(R.Cells(1).Value), "Specific")
        End Sub
        Public Sub Add_ITE_SPEC_PACKAGE(R As DataGridViewRow)
            MT_ITE_Class.Var_DataSet.Tables(2).Rows.Add(COM_CODE, NullOK(R.Cells(0).Value), NullOK(R.Cells(1).Value), "Package")
        End Sub

        Partial Friend Class MT_ITE_File
            Public FileName As String
            Public ITE_Class As MT_ITE
        End Class
    End Class

End Class
