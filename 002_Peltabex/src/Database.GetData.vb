' Reads values, counts and names from the shared OleDb connection conDatabase, and appends repair
' commands to a text file in DataDirectory. Each query method sets the shared flag
' BlDatabasePending, calls OpenDatabase, builds its SQL text from the table and column names it is
' given, reads through an OleDbDataReader, and disposes the reader and the command. The connection
' itself is left open, and CloseDatabase has to be called separately. Two of the methods fill list
' boxes on Frm_EditDatabase, and GetNamesOfColumnsFromTable filters by whichever table is
' currently selected in that form's table list. The Remove and Rename routines do not touch the
' database; they only append comma-separated command lines to Repair.dat.
Partial Module Database

#Region "Get Data From Database"

#Region "Get Row"

    ''' <summary>
    ''' gets the lowest value from a column and converts it to a string
    ''' </summary>
    ''' <param name="Column">the column where the value is found</param>
    ''' <param name="Table">the table where the column is located</param>
    ''' <returns>the lowest value from a column</returns>
    Public Function GetLowestValueFromColumn(Column As String, Table As String) As String

        ' The "0" default is returned only if no row is read or reading throws. MIN over an empty
        ' table still returns one row holding NULL, and Convert.ToString turns DBNull into an
        ' empty string, so an empty table gives "" rather than "0".
        GetLowestValueFromColumn = "0"
        ' The shared flag stays True while this method works on conDatabase and is cleared at the
        ' end.
        BlDatabasePending = True
        ' OpenDatabase leaves the connection open, and nothing here closes it, so later calls
        ' reuse the same open connection.
        OpenDatabase()
        Dim cmd As OleDb.OleDbCommand
        ' The column and table names are joined straight into the SQL text, so each must already
        ' be a name the provider accepts.
        cmd = New OleDb.OleDbCommand("SELECT MIN(" & Column & ") FROM " & Table, conDatabase)
        Dim dbRead As OleDb.OleDbDataReader
        ' ExecuteReader sits outside the Try below, so only failures while reading rows are
        ' swallowed, and a failing query reaches the caller.
        dbRead = cmd.ExecuteReader
        Try
            ' An aggregate with no GROUP BY returns exactly one row, so the loop runs once and the
            ' result is that row's value as text.
            While dbRead.Read
                GetLowestValueFromColumn = Convert.ToString(dbRead(0))
            End While
        Catch ex As Exception
            'could not get number;
        End Try
        ' The reader is closed before the command is disposed; the connection stays open for the
        ' next caller.
        dbRead.Close()
        dbRead.Dispose()
        cmd.Dispose()
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' gets the highest value from a column and converts it to a string
    ''' </summary>
    ''' <param name="Row">the column where the value is found</param>
    ''' <param name="Table">the table where the column is located</param>
    ''' <returns>the highest value from a column</returns>
    Public Function GetHighestValueFromColumn(Row As String, Table As String) As String

        ' The parameter named Row holds the column that MAX is applied to; defaults and reading
        ' work the same as in GetLowestValueFromColumn.
        GetHighestValueFromColumn = "0"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmd As OleDb.OleDbCommand
        ' The text is built the same way as the MIN query, with the names inserted unquoted.
        cmd = New OleDb.OleDbCommand("SELECT MAX(" & Row & ") FROM " & Table, conDatabase)
        Dim dbRead As OleDb.OleDbDataReader
        dbRead = cmd.ExecuteReader
        Try
            ' The loop reads the single aggregate row; a NULL maximum (empty table) comes back as
            ' an empty string.
            While dbRead.Read
                GetHighestValueFromColumn = Convert.ToString(dbRead(0))
            End While
        Catch ex As Exception
            'could not get number;
        End Try
        dbRead.Close()
        dbRead.Dispose()
        cmd.Dispose()
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' gets the number of rows from a table
    ''' </summary>
    ''' <param name="Table">the table where the rows are located</param>
    ''' <param name="Row">the column whose values are counted</param>
    ''' <returns>the number of rows that exist in a table</returns>
    Function GetNumberOfRowsFromTable(Table As String, Row As String) As Integer
        ' The outer Try catches failures that happen before the query, such as an error from
        ' OpenDatabase; the inner Try catches query and read failures. Both write to the debug log
        ' and return the Integer default of 0.
        Try
            'get number of rows from Table
            BlDatabasePending = True
            OpenDatabase()
            Try
                Dim cmd As OleDb.OleDbCommand
                ' COUNT(column) counts only rows where that column is not NULL, so the result can
                ' be lower than the table's row count. COUNT(*) would count every row.
                cmd = New OleDb.OleDbCommand("SELECT COUNT(" & Row & ") FROM " & Table, conDatabase)
                Dim dbRead As OleDb.OleDbDataReader
                dbRead = cmd.ExecuteReader
                While dbRead.Read
                    ' The Object value is converted implicitly to Integer. If nothing is assigned,
                    ' the function returns 0.
                    GetNumberOfRowsFromTable = dbRead(0)
                End While
                dbRead.Close()
                dbRead.Dispose()
                cmd.Dispose()
            Catch ex As Exception
                'could not get number of rows;
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            End Try
        Catch ex As Exception
            'could not get number of rows;
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        ' This line sits after both Try blocks, so the flag is cleared whether or not an error was
        ' logged.
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' gets the number of columns from a table
    ''' </summary>
    ''' <param name="Table">the table where the columns are located</param>
    ''' <returns>the number of columns that exist in a table</returns>
    Function GetNumberOfColumnsFromTable(Table As String) As Integer
        ' A failure at any stage is logged, and the function then returns 0.
        Try
            'get number of columns from Table
            BlDatabasePending = True
            OpenDatabase()
            Try
                Dim cmd As OleDb.OleDbCommand
                ' The full SELECT is run only to get the result's shape; no row is ever read.
                cmd = New OleDb.OleDbCommand("SELECT * FROM " & Table, conDatabase)
                Dim dbRead As OleDb.OleDbDataReader
                dbRead = cmd.ExecuteReader
                ' FieldCount is available as soon as the reader opens, without calling Read. For
                ' example, a table with 6 columns returns 6.
                GetNumberOfColumnsFromTable = dbRead.FieldCount
                dbRead.Close()
                dbRead.Dispose()
                cmd.Dispose()
            Catch ex As Exception
                'could not get number of columns;
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            End Try
        Catch ex As Exception
            'database is not open;
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' gets the table names from the Database and adds them to the list
    ''' </summary>
    Sub GetTableNamesFromDatabase()
        ' This routine neither calls OpenDatabase nor sets BlDatabasePending. It relies on
        ' conDatabase already being open; otherwise GetSchema throws and the error is logged.
        Try
            'get Table Names from Database
            Dim dTable As DataTable = Nothing
            Dim iTable As Integer
            ' The array has four slots (indices 0 to 3). For the OleDb "Tables" schema, the
            ' restrictions are catalog, schema, table name and table type, so only the type is
            ' restricted here and the other slots stay Nothing.
            Dim Restrictions(3) As String
            Restrictions(3) = "Table"
            dTable = conDatabase.GetSchema("Tables", Restrictions)
            ' The list is cleared only when the schema returns rows, so an empty result leaves the
            ' previous entries in place.
            If dTable.Rows.Count > 0 Then
                Frm_EditDatabase.LstTables.Items.Clear()
            End If
            For iTable = 0 To dTable.Rows.Count - 1
                'Only Fill Tables into List which actually should be used in this program
                Select Case dTable.Rows(iTable)(2).ToString.ToLower
                    Case Is = "days", "minutes"
                        ' The name is added with its original casing, and only the Days and
                        ' Minutes tables reach the list.
                        Frm_EditDatabase.LstTables.Items.Add(dTable.Rows(iTable)(2).ToString)
                    Case Else
                End Select
            Next
        Catch ex As Exception
            'could not open Database 
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": could not open Database. " & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' gets the column names from the database
    ''' </summary>
    ''' <param name="TableName">The name of the table that should be reviewed</param>
    ''' <returns>The column names or nothing</returns>
    Public Function GetColumnNamesFromDatabase(TableName As String) As String()
        ' The function returns Nothing when either Try fails, so callers must check for Nothing
        ' before using the array.
        GetColumnNamesFromDatabase = Nothing
        Try
            'get Column Names from Table
            BlDatabasePending = True
            ' The same pending-flag and open-connection steps as the other readers run first.
            OpenDatabase()
            Try
                Dim cmd As OleDb.OleDbCommand
                ' No row is read; the reader is used only for its column metadata.
                cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName, conDatabase)
                Dim dbRead As OleDb.OleDbDataReader
                dbRead = cmd.ExecuteReader
                ' The upper bound is FieldCount - 1, so 5 fields give an array with indices 0 to 4
                ' and no empty slot.
                Dim ColumnNames(dbRead.FieldCount - 1) As String
                For I = 0 To dbRead.FieldCount - 1
                    ColumnNames(I) = dbRead.GetName(I)
                Next
                ' The result is assigned before the reader is closed. A failure while closing is
                ' logged but still returns the filled array.
                GetColumnNamesFromDatabase = ColumnNames
                dbRead.Close()
                dbRead.Dispose()
                cmd.Dispose()
            Catch ex As Exception
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
                'could not open Table
            End Try
        Catch ex As Exception
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            'could not open Database
        End Try
        ' The flag is cleared after both Try blocks, on both the success and the failure path.
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' gets the column names from a table
    ''' </summary>
    ''' <param name="Table">the name of the table that should be reviewed</param>
    Sub GetNamesOfColumnsFromTable(Table As String)
        ' Fills Frm_EditDatabase.LstColumns instead of returning a value; errors are logged and
        ' leave the list as it was at that point.
        Try
            'get Column Names from Table
            BlDatabasePending = True
            OpenDatabase()
            Try
                Dim cmd As OleDb.OleDbCommand
                cmd = New OleDb.OleDbCommand("SELECT * FROM " & Table, conDatabase)
                Dim dbRead As OleDb.OleDbDataReader
                dbRead = cmd.ExecuteReader
                ' The list is cleared whenever the table has any columns, even if none pass the
                ' filter below. In that case the list ends up empty.
                If dbRead.FieldCount > 0 Then
                    Frm_EditDatabase.LstColumns.Items.Clear()
                End If
                For iColumn = 0 To dbRead.FieldCount - 1
                    ' The filter follows the table currently selected in LstTables, not the Table
                    ' argument, so the caller must pass the selected table for the two to agree.
                    ' Any other selection adds nothing.
                    Select Case Frm_EditDatabase.LstTables.Text.ToLower
                        Case Is = "days"
                            'only add certain values
                            If dbRead.GetName(iColumn).ToLower.Contains("dailyconsumed") Then
                                ' Each test is independent, so a name containing more than one of
                                ' the substrings would be added once per match.
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                            If dbRead.GetName(iColumn).ToLower.Contains("dailyfeedin") Then
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                            If dbRead.GetName(iColumn).ToLower.Contains("dailyrev") Then
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                        Case Is = "minutes"
                            'only add certain values
                            If dbRead.GetName(iColumn).ToLower.Contains("consumed_") Then
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                            If dbRead.GetName(iColumn).ToLower.Contains("feedin_") Then
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                            ' "Eday_3" matches here because the comparison runs on the lowered
                            ' name.
                            If dbRead.GetName(iColumn).ToLower.Contains("eday_") Then
                                Frm_EditDatabase.LstColumns.Items.Add(dbRead.GetName(iColumn))
                            End If
                    End Select
                Next
                dbRead.Close()
                dbRead.Dispose()
                cmd.Dispose()
            Catch ex As Exception
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
                'could not open Table
            End Try
        Catch ex As Exception
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            'could not open Database
        End Try
        ' The flag is reset after both handlers, just as in the other readers.
        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' Gets the data from a column in the rows whose value begins with a specific text and returns the last one found as a string
    ''' </summary>
    ''' <param name="Table">the table to interrogate</param>
    ''' <param name="Column">the column to interrogate</param>
    ''' <param name="Row">the row to interrogate</param>
    ''' <param name="Query">the value to query</param>
    ''' <returns>The last value found in the column</returns>
    Public Function FillLstValuesWithDataFromDatabase(Table As String, Column As String, Row As String, Query As String) As String
        ' An empty string is returned when no row matches or the read fails.
        FillLstValuesWithDataFromDatabase = ""
        ' Table, Column and Row are inserted as text, and only the searched value goes in as a
        ' parameter.
        Dim SQL As String = "SELECT " & Column & " FROM " & Table & " WHERE " & Row & " LIKE ?"
        Try
            BlDatabasePending = True
            OpenDatabase()
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand(SQL, conDatabase)
            ' OleDb parameters are positional, so the "?" name is not used for matching. Appending
            ' % makes this a prefix match: a Query of "ab" matches "ab", "abc" and "ab-1".
            cmd.Parameters.AddWithValue("?", Query & "%")
            Dim dbRead As OleDb.OleDbDataReader
            dbRead = cmd.ExecuteReader
            Try
                ' Each row overwrites the result, so the last row read wins. Without ORDER BY, the
                ' order of the rows is up to the provider.
                While dbRead.Read
                    FillLstValuesWithDataFromDatabase = Convert.ToString(dbRead(0))
                End While
            Catch ex As Exception
                ' The logged SQL shows the "?" placeholder, not the value that was searched for.
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SQL, False)
                'Cannot read value;
            End Try
            dbRead.Close()
            dbRead.Dispose()
            cmd.Dispose()
            SQL = Nothing
            ' Here the flag is reset inside the outer Try, right after the reader and command are
            ' released.
            BlDatabasePending = False
        Catch ex As Exception
            ' The outer handler also logs the SQL text, which helps locate a bad table or column
            ' name.
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SQL, False)
            'cannot open Database
        End Try
    End Function


#End Region

#End Region

#Region "Write to Database"

    ''' <summary>
    ''' Appends one "DeleteColumn,Table,Column" line for each smart-meter column to Repair.dat: 10
    ''' for Days, 7 for Minutes, 10 for Months and 10 for Years, then one DeleteRecord line.
    ''' </summary>
    Sub RemoveSmartMeter()
        Try
            ' True opens the file in append mode, so earlier entries are kept and the file is
            ' created if it is missing. DataDirectory is joined without a separator, so it must
            ' end with one.
            Using writer As New System.IO.StreamWriter(DataDirectory & "Repair.dat", True)
                ' Lines are plain comma-joined fields with no quoting, so no name written here may
                ' contain a comma.
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyConsumed_T1")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "ConsumedPeak_T1")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyFeedIn_T1")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "FeedInPeak_T1")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyConsumed_T2")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "ConsumedPeak_T2")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyFeedIn_T2")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "FeedInPeak_T2")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyConsumed_M2")
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "ConsumedPeak_M2")

                ' The Minutes list has 7 entries and includes the PowerConsumed and PowerFeedIn
                ' columns, which have no tariff suffix.
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Consumed_T1")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "FeedIn_T1")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Consumed_T2")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "FeedIn_T2")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Consumed_M2")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "PowerConsumed")
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "PowerFeedIn")

                ' Months and Years list the same 10 column names, once under each table.
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedkWh_T1")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedEuros_T1")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "FeedInkWh_T1")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "FeedInEuros_T1")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedkWh_T2")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedEuros_T2")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "FeedInkWh_T2")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "FeedInEuros_T2")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedUnits_M2")
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "ConsumedEuros_M2")

                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedkWh_T1")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedEuros_T1")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "FeedInkWh_T1")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "FeedInEuros_T1")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedkWh_T2")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedEuros_T2")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "FeedInkWh_T2")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "FeedInEuros_T2")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedUnits_M2")
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "ConsumedEuros_M2")

                ' The third field is a condition string, not a column name; it selects the
                ' SmartMeter row whose ID is '0'.
                writer.WriteLine("DeleteRecord" & "," & "SmartMeter" & "," & "ID='0'")
            End Using
        Catch ex As Exception
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes delete commands for every column that carries this inverter's numeric suffix, then
    ''' one DeleteRecord line for its Inverter row.
    ''' </summary>
    Sub RemoveInverter(ByVal InverterID As Integer)
        Try

            Using writer As New System.IO.StreamWriter(DataDirectory & "Repair.dat", True)
                ' The ID is appended as text, so InverterID 3 gives "DeleteColumn,Minutes,Vac_3".
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Vac_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Pac_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Iac_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "fac_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "V1dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "V2dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "V3dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "I1dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "I2dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "I3dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "P1dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "P2dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "P3dc_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "T_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Minutes" & "," & "Eday_" & InverterID)

                ' Days has 4 per-inverter columns; Months and Years each have 4 more, sharing
                ' OperatingHours_ with Days.
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyrevT1_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "DailyrevT2_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "OperatingHours_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Days" & "," & "Peak_" & InverterID)

                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "kWhT1_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "kWhT2_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "OperatingHours_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Months" & "," & "MoneySaved_" & InverterID)

                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "kWhT1_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "kWhT2_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "OperatingHours_" & InverterID)
                writer.WriteLine("DeleteColumn" & "," & "Years" & "," & "MoneySaved_" & InverterID)

                ' For InverterID 3 this writes "DeleteRecord,Inverter,ID='3'".
                writer.WriteLine("DeleteRecord" & "," & "Inverter" & "," & "ID='" & InverterID & "'")
            End Using


        Catch ex As Exception
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes rename commands that move every per-inverter column from suffix InverterID to
    ''' InverterID - 1, then one UpdateData line for the Inverter row.
    ''' </summary>
    Sub RenameInverter(ByVal InverterID As Integer)
        Try
            Using writer As New System.IO.StreamWriter(DataDirectory & "Repair.dat", True)
                'Minutes
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "Vac_" & InverterID & "," & "Vac_" & InverterID - 1)
                ' In Visual Basic, - binds tighter than &, so InverterID - 1 is computed before
                ' concatenation. For ID 4 this writes "RenameColumn,Minutes,Pac_4,Pac_3".
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "Pac_" & InverterID & "," & "Pac_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "Iac_" & InverterID & "," & "Iac_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "fac_" & InverterID & "," & "fac_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "V1dc_" & InverterID & "," & "V1dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "V2dc_" & InverterID & "," & "V2dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "V3dc_" & InverterID & "," & "V3dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "P1dc_" & InverterID & "," & "P1dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "P2dc_" & InverterID & "," & "P2dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "P3dc_" & InverterID & "," & "P3dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "I1dc_" & InverterID & "," & "I1dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "I2dc_" & InverterID & "," & "I2dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "I3dc_" & InverterID & "," & "I3dc_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "T_" & InverterID & "," & "T_" & InverterID - 1)
                ' These 15 Minutes columns are the same set RemoveInverter deletes; only the order
                ' in the file differs.
                writer.WriteLine("RenameColumn" & "," & "Minutes" & "," & "Eday_" & InverterID & "," & "Eday_" & InverterID - 1)

                'Days
                writer.WriteLine("RenameColumn" & "," & "Days" & "," & "DailyrevT1_" & InverterID & "," & "DailyrevT1_" & InverterID - 1)
                ' Each line has the form RenameColumn, table, old name, new name, with the old
                ' name first.
                writer.WriteLine("RenameColumn" & "," & "Days" & "," & "DailyrevT2_" & InverterID & "," & "DailyrevT2_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Days" & "," & "OperatingHours_" & InverterID & "," & "OperatingHours_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Days" & "," & "Peak_" & InverterID & "," & "Peak_" & InverterID - 1)
                'Months
                writer.WriteLine("RenameColumn" & "," & "Months" & "," & "kWhT1_" & InverterID & "," & "kWhT1_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Months" & "," & "kWhT2_" & InverterID & "," & "kWhT2_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Months" & "," & "OperatingHours_" & InverterID & "," & "OperatingHours_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Months" & "," & "MoneySaved_" & InverterID & "," & "MoneySaved_" & InverterID - 1)
                'Years
                writer.WriteLine("RenameColumn" & "," & "Years" & "," & "kWhT1_" & InverterID & "," & "kWhT1_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Years" & "," & "kWhT2_" & InverterID & "," & "kWhT2_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Years" & "," & "OperatingHours_" & InverterID & "," & "OperatingHours_" & InverterID - 1)
                writer.WriteLine("RenameColumn" & "," & "Years" & "," & "MoneySaved_" & InverterID & "," & "MoneySaved_" & InverterID - 1)
                ' The field order here differs from the rename lines: the new condition comes
                ' first, then the old one. For ID 4 this writes
                ' "UpdateData,Inverter,ID='3',ID='4'".
                writer.WriteLine("UpdateData" & "," & "Inverter" & "," & "ID='" & InverterID - 1 & "'" & "," & "ID='" & InverterID & "'")
            End Using

        Catch ex As Exception
            ' A failed write is logged only; lines already written before the failure stay in the
            ' file.
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub


#End Region

#Region "Open & Close Database"

    ''' <summary>
    ''' opens the database
    ''' </summary>
    Public Sub OpenDatabase()
        ' Every query method in this module calls this first and relies on the connection being
        ' open afterwards.
        Try
            'open Database
            While (conDatabase.State = ConnectionState.Closed)
                ' The loop repeats Open as long as the state reads Closed; once the state is
                ' anything else, such as Open, the loop ends.
                conDatabase.Open()
            End While

        Catch ex As Exception
            ' The Err object is filled from the caught exception, and errors whose Err.Number is 5
            ' are not logged.
            If Err.Number <> 5 Then
                'could not open Database 
                Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": could not open Database. " & ex.ToString, False)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' closes the database
    ''' </summary>
    Public Sub CloseDatabase()
        ' Closing a connection that is already closed does not throw in ADO.NET, so calling this
        ' twice is harmless.
        Try
            'close Database
            conDatabase.Close()
        Catch ex As Exception
            'could not close Database 
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": could not close Database. " & ex.ToString, False)
        End Try
    End Sub

#End Region

End Module
