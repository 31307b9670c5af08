' The standard record screen: shows one row of ZTableName in the controls whose ZColumnName names
' its columns, and on Save validates, writes the row back with parameters and calls the form's hooks.
Imports System.Data.SqlClient
Imports System.Globalization
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swWindowControls

Namespace Melralin.Solutions.swfrmStandardSave

    ''' <summary>
    ''' Keeps one row of ZTableName in myDataset and tracks what the user changed. Controls are
    ''' matched to columns through BoundColumn, and each control's shown state is compared with the
    ''' state recorded in _shown, so an UPDATE sends only the columns that were edited.
    ''' </summary>
    Public Class swfrmStandardSave
        Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

        Protected Friend WithEvents swButtonSave As swButtonGeneric
        ''' <summary>True while the screen shows a row not yet in the table.</summary>
        Public bNew As Boolean
        ''' <summary>True: Save only validates and calls SaveBegin/SaveComplete; the form writes.</summary>
        Public bManualSave As Boolean
        ''' <summary>True: the screen closes after a successful save.</summary>
        Public bAllowAutoClose As Boolean = True

        ''' <summary>
        ''' Filled during one Save call by the required-box check, by ReadControls and by any hook
        ''' that calls AddErrorMessage. It is cleared at the start of each Save.
        ''' </summary>
        Private ReadOnly _errors As New List(Of String)
        ''' <summary>
        ''' Maps each bound control to its StateOf string as it was after loading or after the last
        ''' write. ReadControls skips a control whose state still matches.
        ''' </summary>
        Private ReadOnly _shown As New Dictionary(Of Control, String)
        ''' <summary>
        ''' The row being shown and saved. It stays Nothing when bManualSave is set or nothing was
        ''' loaded, and then Save writes no row.
        ''' </summary>
        Private _row As DataRow

        Public Sub New()
            ' The Save button sits in the left panel just below Close: Close is at y 8 with height
            ' 64, and 8 + 64 + 4 = 76.
            swButtonSave = New swButtonGeneric()
            swButtonSave.Location = New Point(8, 76)
            swButtonSave.Size = New Size(64, 64)
            swButtonSave.Text = "Save"
            swButtonSave.Name = "swButtonSave"
            pnlStandard.Controls.Add(swButtonSave)
        End Sub

        ' ---- hooks for the screens ----
        Public Overridable Function ValidateForm() As Boolean
            ' Returning False stops the save. Without messages added through AddErrorMessage, the
            ' refusal is silent.
            Return True
        End Function

        Public Overridable Function SaveBegin() As Boolean
            ' Runs after validation passes and before any key or row is written. False stops the
            ' save with the table untouched.
            Return True
        End Function

        Public Overridable Function SaveComplete() As Boolean
            ' Runs after the row is written. False only keeps the screen open and makes Save
            ' return False; the write is not undone.
            Return True
        End Function

        ''' <summary>Gives a new row its key: the table's next key (GetKey) into the key control and the row.</summary>
        Public Overridable Function GetNewKey() As Boolean
            Dim key As Control = FindKeyControl()
            If key Is Nothing Then Return True
            Dim column As String = BoundColumn(key)
            ' The key is written both into the key control and into the current DataRowView. On a
            ' new row ReadControls reads every control, so the key control's text also reaches the
            ' row through the read that follows.
            Dim newKey As Integer = swglobals.GetKey(ZTableName, column)
            key.Text = newKey.ToString()
            CType(BindingContext(myDataset, ZTableName).Current, DataRowView)(column) = newKey
            Return True
        End Function

        ''' <summary>Adds a message that stops the save; all messages are shown together.</summary>
        Public Sub AddErrorMessage(ByVal message As String)
            _errors.Add(message)
        End Sub

        ''' <summary>The shown row's create_dt as a short date, or "" (none, or a new row).</summary>
        Public Function GetCreateDt() As String
            If _row Is Nothing OrElse Not _row.Table.Columns.Contains("create_dt") OrElse IsDBNull(_row("create_dt")) Then Return ""
            Return CDate(_row("create_dt")).ToShortDateString()
        End Function

        ''' <summary>Makes the screen read only: the Save button goes.</summary>
        Public Sub ViewOnly()
            ' Only the button is hidden. Save can still be called from code.
            swButtonSave.Visible = False
        End Sub

        Protected Overridable Sub ShowErrorMessages(ByVal messages() As String)
            ' Each message goes on its own line of a single box, captioned with the form's title.
            MessageBox.Show(String.Join(vbCrLf, messages), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub

        ' ---- loading ----
        ''' <summary>Reads the row whose key is in the ZIsKey control into myDataset (a new empty row
        ''' when the key is empty or 0) and shows its columns in the bound controls.</summary>
        Protected Overrides Function LoadData() As Boolean
            bNew = False
            _row = Nothing
            Dim key As Control = FindKeyControl()
            ' A manual-save screen, or one with no key control or no table, loads nothing. Its
            ' _row stays Nothing, so Save will not write.
            If bManualSave OrElse key Is Nothing OrElse String.IsNullOrEmpty(ZTableName) Then Return False

            Dim keyText As String = key.Text.Trim()
            Dim sql As String = "select * from " & swglobals.CheckSqlName(ZTableName) & " where "
            Dim cmd As New SqlCommand()
            ' An empty or "0" key selects no rows with "1 = 0". Fill still builds the table's
            ' columns from the result schema, and an empty row is added below.
            If keyText = "" OrElse keyText = "0" Then
                sql &= "1 = 0"
            Else
                sql &= swglobals.CheckSqlName(BoundColumn(key)) & " = @key"
                cmd.Parameters.Add(New SqlParameter("@key", KeyParameterValue(keyText)))
            End If
            cmd.CommandText = sql
            cmd.Connection = swglobals.gDBConnection1
            ' The table is cleared first, so reloading the same screen does not add the new rows
            ' after the old ones.
            If myDataset.Tables.Contains(ZTableName) Then myDataset.Tables(ZTableName).Clear()
            Using da As New SqlDataAdapter(cmd)
                da.Fill(myDataset, ZTableName)
            End Using

            Dim table As DataTable = myDataset.Tables(ZTableName)
            If table.Rows.Count = 0 Then
                bNew = True
                table.Rows.Add(table.NewRow())
            End If
            Dim cm As BindingManagerBase = BindingContext(myDataset, ZTableName)
            cm.Position = 0
            ' _row is the DataRow behind binding position 0. GetNewKey and Save later use the same
            ' binding manager, so both work on this row.
            _row = CType(cm.Current, DataRowView).Row

            _shown.Clear()
            For Each c As Control In BoundControls()
                ' With bInitializing set, the picker's OnValueChanged does not clear bStayFalse or
                ' tick itself while a stored value is shown.
                If TypeOf c Is swDateTimePicker Then DirectCast(c, swDateTimePicker).bInitializing = True
                ' For a new row the controls are not filled. Their current content is what the
                ' first save reads, because a new row reads every control.
                If Not bNew Then ShowValue(c, _row(BoundColumn(c)), table.Columns(BoundColumn(c)).DataType)
                _shown(c) = StateOf(c)
                If TypeOf c Is swDateTimePicker Then DirectCast(c, swDateTimePicker).bInitializing = False
            Next
            Return bNew
        End Function

        ''' <summary>
        ''' Gives the key parameter the narrowest type that fits. "42" becomes Integer 42,
        ''' "5000000000" becomes a Long, and "A12" stays a string.
        ''' </summary>
        Private Shared Function KeyParameterValue(ByVal keyText As String) As Object
            Dim n As Long
            If Not Long.TryParse(keyText, n) Then Return keyText
            If n >= Integer.MinValue AndAlso n <= Integer.MaxValue Then Return CInt(n)
            Return n
        End Function

        ' ---- saving ----
        Private Sub swButtonSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonSave.Click
            Save()
        End Sub

        ''' <summary>Validates (ValidateForm, required boxes, values fitting their columns), then
        ''' SaveBegin, GetNewKey for a new row, writes the row, SaveComplete; False when refused.</summary>
        Public Function Save() As Boolean
            _errors.Clear()
            Dim ok As Boolean = ValidateForm()
            For Each c As Control In AllControls(Me)
                Dim t As swTextBox = TryCast(c, swTextBox)
                If t IsNot Nothing AndAlso t.Z_Val_Required AndAlso t.Text.Trim() = "" Then
                    AddErrorMessage("Please enter a value for '" & If(t.ZColumnName <> "", t.ZColumnName, t.Name) & "'.")
                End If
            Next
            ' A trial read that only collects "not a valid value" messages. Its values are thrown
            ' away, and the real read happens at 565 after SaveBegin and GetNewKey.
            If ok AndAlso _errors.Count = 0 AndAlso WritesRow() Then ReadControls()
            If Not ok OrElse _errors.Count > 0 Then
                If _errors.Count > 0 Then ShowErrorMessages(_errors.ToArray())
                Return False
            End If

            If Not SaveBegin() Then Return False
            If WritesRow() Then
                If bNew AndAlso Not GetNewKey() Then Return False
                ' Ends the binding's pending edit, including the key GetNewKey set through the
                ' DataRowView, before the control values are put into the row.
                BindingContext(myDataset, ZTableName).EndCurrentEdit()
                For Each kv As KeyValuePair(Of String, Object) In ReadControls()
                    _row(kv.Key) = kv.Value
                Next
                WriteRow()
            End If
            If Not SaveComplete() Then Return False
            If bAllowAutoClose Then Close()
            Return True
        End Function

        Private Function WritesRow() As Boolean
            Return Not bManualSave AndAlso _row IsNot Nothing
        End Function

        ''' <summary>The values of the bound controls the user changed (all of them on a new row),
        ''' by column; a value that does not fit its column adds an error message.</summary>
        Private Function ReadControls() As Dictionary(Of String, Object)
            Dim values As New Dictionary(Of String, Object)
            For Each c As Control In BoundControls()
                ' An unchanged control on an existing row is skipped. For example, a text box
                ' still showing "Smith" as loaded adds nothing, so its column is left out of the
                ' UPDATE.
                If Not bNew AndAlso _shown.ContainsKey(c) AndAlso _shown(c) = StateOf(c) Then Continue For
                Dim column As DataColumn = _row.Table.Columns(BoundColumn(c))
                Dim v As Object = ReadValue(c, column.DataType)
                If v Is Nothing Then
                    ' A value that does not fit its column is left out of the result and reported.
                    ' During the trial read at 555 this message refuses the save.
                    AddErrorMessage("'" & c.Text & "' is not a valid value for '" & column.ColumnName & "'.")
                Else
                    values(column.ColumnName) = v
                End If
            Next
            Return values
        End Function

        ''' <summary>INSERT for a new row (its non-null columns), UPDATE of the changed columns otherwise.</summary>
        Private Sub WriteRow()
            Dim cmd As New SqlCommand()
            Dim table As String = swglobals.CheckSqlName(ZTableName)
            Dim names As New List(Of String), marks As New List(Of String)
            For Each col As DataColumn In _row.Table.Columns
                Dim v As Object = _row(col)
                ' For an added row every non-null column goes into the INSERT. For an existing row
                ' only columns whose current value differs from the original version go into the
                ' UPDATE.
                If _row.RowState = DataRowState.Added Then
                    If IsDBNull(v) Then Continue For
                ElseIf Equals(_row(col, DataRowVersion.Original), v) Then
                    Continue For
                End If
                ' Parameters are numbered by position. If name and phone changed, the statement
                ' becomes "update t set name = @p0, phone = @p1 where id = @key".
                Dim p As String = "@p" & names.Count.ToString()
                names.Add(swglobals.CheckSqlName(col.ColumnName))
                marks.Add(p)
                cmd.Parameters.Add(New SqlParameter(p, v))
            Next
            If names.Count > 0 Then
                If _row.RowState = DataRowState.Added Then
                    cmd.CommandText = "insert into " & table & " (" & String.Join(", ", names) & ") values (" & String.Join(", ", marks) & ")"
                Else
                    Dim sets As New List(Of String)
                    For i As Integer = 0 To names.Count - 1
                        sets.Add(names(i) & " = " & marks(i))
                    Next
                    Dim keyColumn As String = swglobals.CheckSqlName(BoundColumn(FindKeyControl()))
                    cmd.CommandText = "update " & table & " set " & String.Join(", ", sets) & " where " & keyColumn & " = @key"
                    ' The key parameter takes the row's original version, which identifies the
                    ' stored row.
                    cmd.Parameters.Add(New SqlParameter("@key", _row(keyColumn, DataRowVersion.Original)))
                End If
                If swglobals.gDBConnection1.State = ConnectionState.Closed Then swglobals.gDBConnection1.Open()
                cmd.Connection = swglobals.gDBConnection1
                cmd.ExecuteNonQuery()
            End If
            ' This runs even when no column changed. The row becomes Unchanged, bNew is cleared
            ' and the new states become the baseline, so a second Save sends only edits made after
            ' this one.
            _row.AcceptChanges()
            bNew = False
            _shown.Clear()
            For Each c As Control In BoundControls()
                _shown(c) = StateOf(c)
            Next
        End Sub

        ' ---- the bound controls ----
        Private Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
            ' Depth-first and parent before children, so controls inside panels and tab pages are
            ' included, along with the buttons of pnlStandard.
            For Each c As Control In parent.Controls
                Yield c
                For Each child As Control In AllControls(c)
                    Yield child
                Next
            Next
        End Function

        ''' <summary>The column a control shows, or "" (only controls of this screen's table).</summary>
        Private Function BoundColumn(ByVal c As Control) As String
            Dim column As String = "", table As String = ""
            If TypeOf c Is swTextBox Then
                column = DirectCast(c, swTextBox).ZColumnName : table = DirectCast(c, swTextBox).ZTableName
            ElseIf TypeOf c Is swComboBox Then
                column = DirectCast(c, swComboBox).ZColumnName : table = DirectCast(c, swComboBox).ZTableName
            ElseIf TypeOf c Is swDateTimePicker Then
                column = DirectCast(c, swDateTimePicker).ZColumnName : table = DirectCast(c, swDateTimePicker).ZTableName
            ElseIf TypeOf c Is swCheckBox Then
                column = DirectCast(c, swCheckBox).ZColumnName : table = DirectCast(c, swCheckBox).ZTableName
            End If
            ' A control with no ZTableName counts as belonging to this screen's table. A control
            ' naming another table, or of a type not listed above, maps to "".
            If Not String.IsNullOrEmpty(table) AndAlso Not String.Equals(table, ZTableName, StringComparison.OrdinalIgnoreCase) Then Return ""
            Return If(column, "")
        End Function

        Private Function BoundControls() As List(Of Control)
            Dim list As New List(Of Control)
            ' Returns nothing until a row is loaded. A control is listed only if its column exists
            ' in the loaded table.
            If _row Is Nothing Then Return list
            For Each c As Control In AllControls(Me)
                Dim column As String = BoundColumn(c)
                If column <> "" AndAlso _row.Table.Columns.Contains(column) Then list.Add(c)
            Next
            Return list
        End Function

        Private Function FindKeyControl() As Control
            For Each c As Control In AllControls(Me)
                If BoundColumn(c) = "" Then Continue For
                ' The first bound text box or combo box marked ZIsKey, in AllControls order, is
                ' the key control. Pickers and check boxes are never chosen.
                If (TypeOf c Is swTextBox AndAlso DirectCast(c, swTextBox).ZIsKey) OrElse
                   (TypeOf c Is swComboBox AndAlso DirectCast(c, swComboBox).ZIsKey) Then Return c
            Next
            Return Nothing
        End Function

        Private Shared Function StateOf(ByVal c As Control) As String
            ' States are compared as strings. A combo's state holds both its text and its value,
            ' so a change to either counts as an edit.
            If TypeOf c Is swComboBox Then Return c.Text & "|" & Convert.ToString(DirectCast(c, swComboBox).SelectedValue)
            If TypeOf c Is swDateTimePicker Then
                Dim d As swDateTimePicker = DirectCast(c, swDateTimePicker)
                ' Only the checked flag and the day are compared, so a change to the time of day
                ' alone is not an edit.
                Return d.Checked.ToString() & "|" & d.Value.Date.ToString("yyyyMMdd")
            End If
            If TypeOf c Is swCheckBox Then Return DirectCast(c, swCheckBox).Checked.ToString()
            Return c.Text
        End Function

        Private Shared Function IsNumber(ByVal t As Type) As Boolean
            ' Boolean, Date and String are not numbers here, so combos bound to those columns go
            ' by text.
            Return t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Short) OrElse t Is GetType(Byte) OrElse
                   t Is GetType(Decimal) OrElse t Is GetType(Double) OrElse t Is GetType(Single)
        End Function

        Private Shared Sub ShowValue(ByVal c As Control, ByVal value As Object, ByVal type As Type)
            If TypeOf c Is swComboBox Then
                Dim cmb As swComboBox = DirectCast(c, swComboBox)
                ' A combo on a numeric column selects the item with that value and clears the
                ' selection when no item has it. On other columns the combo matches by text, and a
                ' drop-down list selects the item showing exactly that text.
                If IsNumber(type) Then cmb.SelectedValue = value Else cmb.Text = swglobals.sNullToEmpty(value)
            ElseIf TypeOf c Is swDateTimePicker Then
                Dim d As swDateTimePicker = DirectCast(c, swDateTimePicker)
                ' A null column or a date outside the picker's range counts as no date. bStayFalse
                ' is set before Checked because the Checked setter refuses True while bStayFalse
                ' holds.
                Dim hasDate As Boolean = TypeOf value Is Date AndAlso CDate(value) >= d.MinDate AndAlso CDate(value) <= d.MaxDate
                d.bStayFalse = Not hasDate
                If hasDate Then d.Value = CDate(value)
                d.Checked = hasDate
            ElseIf TypeOf c Is swCheckBox Then
                Dim cb As swCheckBox = DirectCast(c, swCheckBox)
                cb.ZDatabaseValue = swglobals.sNullToEmpty(value)
                ' A non-Boolean column is checked only when its stored text equals ZSaveValue, for
                ' example "Y" against a ZSaveValue of "Y".
                cb.Checked = If(TypeOf value Is Boolean, CBool(value), cb.ZDatabaseValue <> "" AndAlso cb.ZDatabaseValue = cb.ZSaveValue)
            ElseIf TypeOf value Is Date AndAlso CDate(value).TimeOfDay = TimeSpan.Zero Then
                c.Text = CDate(value).ToShortDateString()
            Else
                c.Text = swglobals.sNullToEmpty(value)
            End If
        End Sub

        ''' <summary>A control's value for a column of the given type: DBNull when empty, Nothing when
        ''' the text does not fit the type.</summary>
        Private Shared Function ReadValue(ByVal c As Control, ByVal type As Type) As Object
            Dim value As Object
            If TypeOf c Is swComboBox Then
                Dim cmb As swComboBox = DirectCast(c, swComboBox)
                ' On a numeric column an empty selection gives DBNull. On other columns the
                ' combo's text is used, and "" gives DBNull.
                value = If(IsNumber(type), cmb.SelectedValue, If(cmb.Text = "", Nothing, cmb.Text))
                If value Is Nothing Then Return DBNull.Value
            ElseIf TypeOf c Is swDateTimePicker Then
                Dim d As swDateTimePicker = DirectCast(c, swDateTimePicker)
                If Not d.Checked Then Return DBNull.Value
                value = d.Value.Date
            ElseIf TypeOf c Is swCheckBox Then
                Dim cb As swCheckBox = DirectCast(c, swCheckBox)
                If type Is GetType(Boolean) Then Return cb.Checked
                If cb.Checked Then Return cb.ZSaveValue
                ' An unchecked box keeps a stored value other than ZSaveValue. A column holding
                ' "N" with a ZSaveValue of "Y" stays "N" rather than becoming null.
                If Not String.IsNullOrEmpty(cb.ZDatabaseValue) AndAlso cb.ZDatabaseValue <> cb.ZSaveValue Then Return cb.ZDatabaseValue
                Return DBNull.Value
            Else
                If c.Text.Trim() = "" Then Return DBNull.Value
                value = c.Text
            End If
            ' String columns take the text as typed, including surrounding spaces.
            If type Is GetType(String) Then Return Convert.ToString(value)
            Try
                If TypeOf value Is String Then
                    Dim s As String = CStr(value).Trim()
                    If IsNumber(type) Then
                        ' Every number is parsed as a Decimal first, accepting thousands
                        ' separators and a currency symbol. ChangeType then narrows it, so
                        ' "1,234.50" into an Integer column becomes 1234, because Decimal
                        ' conversion rounds half to even.
                        value = Decimal.Parse(s, NumberStyles.Number Or NumberStyles.AllowCurrencySymbol, CultureInfo.CurrentCulture)
                    ElseIf type Is GetType(Date) Then
                        value = Date.Parse(s, CultureInfo.CurrentCulture)
                    ElseIf type Is GetType(Boolean) Then
                        ' "Y", "1" and any casing of "true" give True. Any other text gives False,
                        ' never an error.
                        Return s = "Y" OrElse s = "1" OrElse String.Equals(s, "True", StringComparison.OrdinalIgnoreCase)
                    End If
                End If
                ' Values too large for the column type throw OverflowException here. For example,
                ' "99999999999" into an Integer column returns Nothing, and ReadControls reports
                ' it.
                Return Convert.ChangeType(value, type, CultureInfo.CurrentCulture)
            Catch ex As FormatException
                Return Nothing
            Catch ex As OverflowException
                Return Nothing
            Catch ex As InvalidCastException
                Return Nothing
            End Try
        End Function

    End Class

End Namespace
