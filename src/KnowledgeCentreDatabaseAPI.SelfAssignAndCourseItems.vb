Partial Public Class KnowledgeCentreDatabaseAPI

#Region "SELECT Statements"

    'Version 5.7.010613.1000
    ''' <summary>If there is a course_user_join record with ReceivedCourseUserResultID in IT_LC3_COURSE_USER_RESULT, then this function returns the resource_id from IT_LC3_COURSE_USER_RESULT for that course_user_result_id.  Returns the integer, or 0 if course_user_result_id is not in the table or if resource_id is Nothing, zero, or some non-number in the table.  Tested and working 01Jun13.</summary>
    Public Shared Function GetResourceIDForCourseUserResultID(ByVal ReceivedCourseUserResultID As Integer) As Integer
        'Initialize the return variable.
        Dim ReturnVar As Integer = 0

        'Proceed only if we received a non-zero, numeric ReceivedCourseUserResultID.
        If (ReceivedCourseUserResultID <> Nothing) AndAlso (ReceivedCourseUserResultID <> 0) _
            AndAlso (IsNumeric(ReceivedCourseUserResultID) = True) AndAlso (ReceivedCourseUserResultID > 0) Then
            'A numeric, non-zero ReceivedCourseUserResultID was received.  Proceed with the other validations.

            'Proceed only if a course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID is already in the database.
            If IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID) = True Then
                'A course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID is already in the database.  Proceed with the other validations.

                'Proceed only if the item type for the course user result is "resource".
                If GetItemTypeForCourseUserResultID(ReceivedCourseUserResultID).ToLower = "resource" Then
                    'The course user result is for a resource.  Proceed with the work of the Sub routine.

                    'Build the connection string, create a new connection, and open the new connection.
                    Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                    ' This connection is opened only after the ID, existence and item type checks
                    ' above have all passed, so input that fails them never reaches the database
                    ' here.
                    Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                    ' Open sits outside any Try, so a failure to connect reaches the caller as an
                    ' exception rather than as a return of 0.
                    GlobalConnection.Open()

                    'Get the resource_id value from the record in IT_LC3_COURSE_USER_RESULT with course_user_result_id = ReceivedCourseUserResultID.
                    Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT TOP 1 resource_id FROM IT_LC3_COURSE_USER_RESULT WHERE item_type LIKE 'RESOURCE' AND course_user_result_id=" & ReceivedCourseUserResultID, GlobalConnection)
                    ' ReceivedCourseUserResultID is a positive Integer by this point, so the text
                    ' joined into the query is digits only. LIKE with no wildcard characters
                    ' matches the whole value, so the item_type filter works like an equality
                    ' test. With TOP 1, only one row is read even if several rows share the ID.
                    Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                    'If we got a record for this user, get the data.
                    If SelectCommandReader.HasRows Then
                        ' HasRows was True, so Read moves onto the one row returned; the columns
                        ' cannot be read before this call.
                        SelectCommandReader.Read()

                        'Save the resource_id if it is neither IsNothing nor a zero nor a non-number.
                        If IsDBNull(SelectCommandReader("resource_id")) = False Then
                            ' The reader returns Object, so this comparison is late bound and
                            ' Nothing stands for the default of the value's type. A stored 0
                            ' therefore compares equal to Nothing and takes the else branch below,
                            ' which also returns 0.
                            If SelectCommandReader("resource_id") <> Nothing Then
                                ' A value that IsNumeric rejects returns 0 instead of failing the
                                ' conversion below.
                                If IsNumeric(SelectCommandReader("resource_id")) = True Then
                                    ' A negative resource_id is treated like a missing one and
                                    ' returns 0, so only positive IDs ever leave this function.
                                    If SelectCommandReader("resource_id") > 0 Then
                                        ' The Object value is converted to Integer on assignment.
                                        ReturnVar = SelectCommandReader("resource_id")
                                    Else
                                        ReturnVar = 0
                                    End If
                                Else
                                    ReturnVar = 0
                                End If
                            Else
                                ReturnVar = 0
                            End If
                        Else
                            ' A NULL resource_id returns 0, the same as a missing row. Callers
                            ' cannot tell the two apart from the return value.
                            ReturnVar = 0
                        End If
                    Else
                        'No resource_id data was found, so return 0.
                        ReturnVar = 0
                    End If

                    'Dispose of the command, close the data reader, and close the connection.
                    SelectCommand.Dispose()
                    ' The reader is closed before the connection, so no open reader is left on the
                    ' connection when it closes.
                    SelectCommandReader.Close()
                    GlobalConnection.Close()
                Else
                    'The course user result is NOT for a resource.
                    ReturnVar = 0
                End If
            Else
                'There is no a course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID.
                ReturnVar = 0
            End If
        Else
            'Either an invalid ReceivedCourseUserResultID has been received or ReceivedCourseUserResultID is non-numeric or zero.
            ReturnVar = 0
        End If

        'Return the return value.
        Return ReturnVar
    End Function

    'Version 5.7.010613.1000
    ''' <summary>If there is a course_user_join record with ReceivedCourseUserResultID in IT_LC3_COURSE_USER_RESULT, then this function returns the course_user_join_id from IT_LC3_COURSE_USER_RESULT for that course_user_result_id.  Returns the integer, or 0 if course_user_result_id is not in the table or if course_user_join_id is Nothing, zero, or some non-number in the table.  Tested and working 01Jun13.</summary>
    Public Shared Function GetCourseUserJoinIDForCourseUserResultID(ByVal ReceivedCourseUserResultID As Integer) As Integer
        'Initialize the return variable.
        Dim ReturnVar As Integer = 0

        'Proceed only if we received a non-zero, numeric ReceivedCourseUserResultID.
        If (ReceivedCourseUserResultID <> Nothing) AndAlso (ReceivedCourseUserResultID <> 0) _
            AndAlso (IsNumeric(ReceivedCourseUserResultID) = True) AndAlso (ReceivedCourseUserResultID > 0) Then
            'A numeric, non-zero ReceivedCourseUserResultID was received.  Proceed with the other validations.

            'Proceed only if a course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID is already in the database.
            If IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID) = True Then
                'A course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID is already in the database.  Proceed with the other validations.

                'Build the connection string, create a new connection, and open the new connection.
                Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                ' Opened only after the ID and existence checks above pass; each call gets its own
                ' connection.
                Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                ' Open is outside any Try, so a connection failure reaches the caller as an
                ' exception, not as 0.
                GlobalConnection.Open()

                'Get the course_user_join_id value from the record in IT_LC3_COURSE_USER_RESULT with course_user_result_id = ReceivedCourseUserResultID.
                Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT TOP 1 course_user_join_id FROM IT_LC3_COURSE_USER_RESULT WHERE course_user_result_id=" & ReceivedCourseUserResultID, GlobalConnection)
                ' Unlike the resource lookup, this query has no item_type filter, so a result row
                ' of any item type returns its course_user_join_id.
                Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                'If we got a record for this user, get the data.
                If SelectCommandReader.HasRows Then
                    ' HasRows was True, so this Read lands on the single TOP 1 row.
                    SelectCommandReader.Read()

                    'Save the course_user_join_id if it is neither IsNothing nor a zero nor a non-number.
                    If IsDBNull(SelectCommandReader("course_user_join_id")) = False Then
                        ' Under late binding, a stored 0 compares equal to Nothing and falls to
                        ' the else branch, returning 0.
                        If SelectCommandReader("course_user_join_id") <> Nothing Then
                            If IsNumeric(SelectCommandReader("course_user_join_id")) = True Then
                                ' A negative course_user_join_id returns 0, the same as a missing
                                ' one.
                                If SelectCommandReader("course_user_join_id") > 0 Then
                                    ReturnVar = SelectCommandReader("course_user_join_id")
                                Else
                                    ReturnVar = 0
                                End If
                            Else
                                ReturnVar = 0
                            End If
                        Else
                            ReturnVar = 0
                        End If
                    Else
                        ' A NULL course_user_join_id returns 0, the same as when no row is found.
                        ReturnVar = 0
                    End If
                Else
                    'No course_user_join_id data was found, so return 0.
                    ReturnVar = 0
                End If

                'Dispose of the command, close the data reader, and close the connection.
                SelectCommand.Dispose()
                ' The reader is closed before the connection is closed.
                SelectCommandReader.Close()
                GlobalConnection.Close()
            Else
                'There is no a course user result (from IT_LC3_COURSE_USER_RESULT) with course_user_result_id = ReceivedCourseUserResultID.
                ReturnVar = 0
            End If
        Else
            'Either an invalid ReceivedCourseUserResultID has been received or ReceivedCourseUserResultID is non-numeric or zero.
            ReturnVar = 0
        End If

        'Return the return value.
        Return ReturnVar
    End Function

    'Version 5.8.062713.1700
    ''' <summary>If there is a knowledge centre user with ReceivedUserID in IT_LC3_USER, then this function returns the can_access_central value from IT_LC3_USER for that knowledge_centre_user_id.  Returns True or False, or False if knowledge_centre_user_id is not in the table or if can_access_central is IsNothing or some non-boolean in the table.  Tested and working 27Jun13.</summary>
    Public Shared Function GetCanAccessCentralStatusForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Boolean
        'Initialize the return variable.
        Dim ReturnVar As Boolean = False

        'Proceed only if we received a non-zero, numeric ReceivedUserID.
        If (ReceivedUserID <> Nothing) AndAlso (ReceivedUserID <> 0) _
            AndAlso (IsNumeric(ReceivedUserID) = True) AndAlso (ReceivedUserID > 0) Then
            'A numeric, non-zero ReceivedUserID was received.  Proceed with the other validations.

            'Proceed only if a knowledge centre user with user_id = ReceivedUserID is already in IT_LC3_USER.
            If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
                'A knowledge centre user with user_id = ReceivedUserID is already in IT_LC3_USER.  Proceed with the other validations.

                'Build the connection string, create a new connection, and open the new connection.
                Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                ' Opened only after the ID and user existence checks have passed.
                Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                ' Open is outside any Try, so a connection failure is thrown to the caller rather
                ' than returned as False.
                GlobalConnection.Open()

                'Get knowledge centre user can_access_central value from IT_LC3_USER for user_id = ReceivedUserID.
                Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT TOP 1 can_access_central FROM IT_LC3_USER WHERE user_id=" & ReceivedUserID, GlobalConnection)
                ' ReceivedUserID is a positive Integer here, so only digits are joined into the
                ' query text. TOP 1 reads one row even if user_id repeats.
                Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                'If we got a record for this user, get the data.
                If SelectCommandReader.HasRows Then
                    ' HasRows was True, so Read moves onto the one returned row.
                    SelectCommandReader.Read()

                    'Save the can_access_central if it is neither IsNothing nor a non-Boolean.
                    If IsDBNull(SelectCommandReader("can_access_central")) = False Then
                        ' For a Boolean value, Nothing stands for False, so a stored False takes
                        ' the else branch below. It still returns False, so the result is the
                        ' same.
                        If SelectCommandReader("can_access_central") <> Nothing Then
                            ' Either a Boolean True or a numeric 1 counts as access granted. Any
                            ' other value, including 0 and False, returns False. Or evaluates both
                            ' comparisons, not just the first.
                            If (SelectCommandReader("can_access_central") = True) Or (SelectCommandReader("can_access_central") = 1) Then
                                ReturnVar = True
                            Else
                                ReturnVar = False
                            End If
                        Else
                            ReturnVar = False
                        End If
                    Else
                        ' A NULL can_access_central is read as no access, the same as a missing
                        ' user.
                        ReturnVar = False
                    End If
                Else
                    'No can_access_central data was found, so return the default of False.
                    ReturnVar = False
                End If

                'Dispose of the command, close the data reader, and close the connection.
                SelectCommand.Dispose()
                ' The reader is closed before the connection.
                SelectCommandReader.Close()
                GlobalConnection.Close()
            Else
                'There is no knowledge centre user with user_id = ReceivedUserID in IT_LC3_USER.
                ReturnVar = False
            End If
        Else
            'Either an invalid ReceivedUserID has been received or ReceivedUserID is non-numeric, zero, a negative number, or an invalid user ID.
            ReturnVar = False
        End If

        'Return the return value.
        Return ReturnVar
    End Function

    'Version 5.7.010113.1400
    ''' <summary>If there is a course_user_join record with ReceivedCourseUserJoinID in IT_LC3_COURSE_USER_JOIN, then this function returns the passed_flag value from IT_LC3_COURSE_USER_JOIN for that course_user_join_id.  Returns True or False, or False if course_user_join_id is not in the table or passed_flag is Nothing, or some non-boolean in the table.  Tested and working 01Jan13.</summary>
    Public Shared Function GetPassedFlagForCourseUserJoinID(ByVal ReceivedCourseUserJoinID As Integer) As Boolean
        'Initialize the return variable.
        Dim ReturnVar As Boolean = False

        'Proceed only if we received a non-zero, numeric ReceivedCourseUserJoinID.
        If (ReceivedCourseUserJoinID <> Nothing) AndAlso (ReceivedCourseUserJoinID <> 0) _
            AndAlso (IsNumeric(ReceivedCourseUserJoinID) = True) AndAlso (ReceivedCourseUserJoinID > 0) Then
            'A numeric, non-zero ReceivedCourseUserJoinID was received.  Proceed with the other validations.

            'Proceed only if a course user join record for course_user_join_id = ReceivedCourseUserJoinID is already in the database.
            If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = True Then
                'A course user join record with course_user_join_id = ReceivedCourseUserJoinID is already in the database.  Proceed with the other validations.

                'Build the connection string, create a new connection, and open the new connection.
                Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                ' Opened only after the ID and join existence checks have passed.
                Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                ' A connection failure here is not caught, so it reaches the caller as an
                ' exception instead of False.
                GlobalConnection.Open()

                'Get the passed_flag value from the record in IT_LC3_COURSE_USER_JOIN with course_user_join_id = ReceivedCourseUserJoinID.
                Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT TOP 1 passed_flag FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID, GlobalConnection)
                ' ReceivedCourseUserJoinID is a positive Integer by this point, so only digits go
                ' into the query text.
                Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                'If we got a record for this user, get the data.
                If SelectCommandReader.HasRows Then
                    ' HasRows was True, so Read lands on the single TOP 1 row.
                    SelectCommandReader.Read()

                    'Save the passed_flag.
                    If IsDBNull(SelectCommandReader("passed_flag")) = False Then
                        ' A stored False compares equal to Nothing under late binding and falls to
                        ' the else branch, which also returns False.
                        If SelectCommandReader("passed_flag") <> Nothing Then
                            ' A Boolean True or a numeric 1 both count as passed. Any other value
                            ' returns False.
                            If (SelectCommandReader("passed_flag") = True) Or (SelectCommandReader("passed_flag") = 1) Then
                                ReturnVar = True
                            Else
                                ReturnVar = False
                            End If
                        Else
                            ReturnVar = False
                        End If
                    Else
                        ' A NULL passed_flag returns False, the same as not passed. Joins made by
                        ' SelfAssignUserID_A_ToCourseID_B start with passed_flag NULL, so they
                        ' read as not passed here.
                        ReturnVar = False
                    End If
                Else
                    'No passed_flag data was found, so return the default of False.
                    ReturnVar = False
                End If

                'Dispose of the command, close the data reader, and close the connection.
                SelectCommand.Dispose()
                ' The reader is closed before the connection.
                SelectCommandReader.Close()
                GlobalConnection.Close()
            Else
                'There is no knowledge centre course user join record with course_user_join_id = ReceivedCourseUserJoinID in IT_LC3_COURSE_USER_JOIN.
                ReturnVar = False
            End If
        Else
            'Either an invalid ReceivedCourseUserJoinID has been received or ReceivedCourseUserJoinID is non-numeric, zero, a negative number, or an invalid user ID.
            ReturnVar = False
        End If

        'Return the return value.
        Return ReturnVar
    End Function

#End Region

#Region "INSERT Statements"

    'Version 5.7.052813.1500
    ''' <summary>Tries to assign ReceivedUserID to ReceivedCourseID.  Returns True if successful, or if there is already a record.  Returns False if the record is not already there but could not be created, or if ReceivedUserID is not in IT_LC3_USER, or if ReceivedCourseID is not in IT_LC3_COURSE.  Tested and working 28May13.</summary>
    Public Shared Function SelfAssignUserID_A_ToCourseID_B(ByVal ReceivedUserID As Integer, ByVal ReceivedCourseID As Integer) As Boolean
        'Initialize the return value, ReturnVar.
        Dim ReturnVar As Boolean = False

        'Proceed only if we received a numeric, non-zero ReceivedUserID and a numeric, non-zero ReceivedCourseID.
        If (ReceivedUserID <> Nothing) AndAlso (ReceivedUserID <> 0) AndAlso (IsNumeric(ReceivedUserID) = True) AndAlso (ReceivedUserID > 0) Then
            'A numeric, non-zero ReceivedUserID was received.  Proceed with the other validations.

            'Proceed only if ReceivedUserID is already a knowledge centre user ID in IT_LC3_USER.
            If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
                'ReceivedUserID is already a knowledge centre user ID in IT_LC3_USER.  Proceed with the other validations.

                If (ReceivedCourseID <> Nothing) AndAlso (ReceivedCourseID <> 0) AndAlso (IsNumeric(ReceivedCourseID) = True) AndAlso (ReceivedCourseID > 0) Then
                    'A numeric, non-zero ReceivedCourseID was received.  Proceed with the other validations.

                    'Proceed only if ReceivedCourseID is already a knowledge centre course ID in IT_LC3_COURSE.
                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                        'ReceivedCourseID is already a knowledge centre course ID in IT_LC3_COURSE.  Proceed with the other validations.

                        'Proceed only if ReceivedUserID has not already been assigned to ReceivedCourseID.
                        If IsUserID_A_AssignedToCourseID_B(ReceivedUserID, ReceivedCourseID) = False Then
                            'ReceivedUserID has not already been assigned to ReceivedCourseID.  Proceed with the other validations.

                            'Create a connection and command to create a record for this course ID and this user ID.

                            'Get Connection String.
                            Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                            'Open Connection.
                            Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                            ' This Open is outside the Try below, so a connection failure reaches
                            ' the caller as an exception. Errors from the column checks and the
                            ' insert are caught and become a False return. The connection is
                            ' closed in both Try paths and once more after the Try; closing an
                            ' already closed OleDbConnection has no effect.
                            GlobalConnection.Open()

                            'Try to assign the user ID to the course ID.
                            Try
                                'Create the INSERT string.
                                Dim InsertString As String = ""
                                ' The column names are in square brackets so they are read as
                                ' identifiers.
                                InsertString += "INSERT INTO [IT_LC3_COURSE_USER_JOIN] ("
                                InsertString += "[self_assign_flag]"
                                InsertString += ", [course_id]"
                                InsertString += ", [user_id]"
                                InsertString += ", [course_progress_status_code]"
                                InsertString += ", [date_assigned]"
                                InsertString += ", [date_started]"
                                InsertString += ", [date_lastvisited]"
                                InsertString += ", [date_completed]"
                                InsertString += ", [passed_flag]"
                                InsertString += ", [duration]"
                                ' Optional columns are added only when the table has them. The
                                ' same five checks repeat in the VALUES list below, in the same
                                ' order, so each value lines up with its column. Adding, removing
                                ' or reordering an optional column means changing both lists
                                ' together.
                                If DoesColumnName_A_ExistInDatabaseTable_B("progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add a field for "progress".
                                    InsertString += ", [progress]"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("items_started", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add a field for "items_started".
                                    InsertString += ", [items_started]"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("req_module_progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add a field for "req_module_progress".
                                    InsertString += ", [req_module_progress]"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("req_resource_progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add a field for "req_resource_progress".
                                    InsertString += ", [req_resource_progress]"
                                End If
                                ' score is the last optional column, so its value is also the last
                                ' one appended below.
                                If DoesColumnName_A_ExistInDatabaseTable_B("score", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add a field for "score".
                                    InsertString += ", [score]"
                                End If
                                ' From here on, each value must sit at the same position as its
                                ' column in the list above.
                                InsertString += ") VALUES ("
                                ' self_assign_flag is set to 1, marking this join as self
                                ' assigned.
                                InsertString += "1" 'For true; self_assign_flag.
                                ' Both IDs are positive Integers by this point, so ToString gives
                                ' plain digits for the SQL text.
                                InsertString += ", " & ReceivedCourseID.ToString 'For course_id.
                                InsertString += ", " & ReceivedUserID.ToString 'For user_id.
                                ' New joins start in the ASSIGNED status.
                                ' GetAverageScoreForTestModuleID_A_InCourseID_B counts only joins
                                ' whose status is ARCHIVED or COMPLETE, so a new join adds nothing
                                ' to that average.
                                InsertString += ", 'ASSIGNED'" 'For course_progress_status_code.
                                ' GETDATE runs on the database server, so date_assigned uses the
                                ' server clock, not this machine's clock.
                                InsertString += ", GETDATE()" 'For date_assigned.
                                ' The started, last visited and completed dates are left NULL when
                                ' the join is created.
                                InsertString += ", NULL" 'For date_started.
                                InsertString += ", NULL" 'For date_lastvisited.
                                InsertString += ", NULL" 'For date_completed.
                                ' passed_flag starts as NULL, which
                                ' GetPassedFlagForCourseUserJoinID reads as False.
                                InsertString += ", NULL" 'For passed_flag.
                                InsertString += ", NULL" 'For duration.
                                ' Each optional value is appended under the same check that added
                                ' its column above, so the column and value counts stay equal.
                                If DoesColumnName_A_ExistInDatabaseTable_B("progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add 0, not null.  This field is not null.
                                    InsertString += ", 0"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("items_started", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add 0, not null.  This field is not null.
                                    InsertString += ", 0"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("req_module_progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add 0, not null.  This field is not null.
                                    InsertString += ", 0"
                                End If
                                If DoesColumnName_A_ExistInDatabaseTable_B("req_resource_progress", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add 0, not null.  This field is not null.
                                    InsertString += ", 0"
                                End If
                                ' score is left NULL, unlike the progress columns above, which get
                                ' 0.
                                If DoesColumnName_A_ExistInDatabaseTable_B("score", "IT_LC3_COURSE_USER_JOIN") = True Then
                                    'Add NULL for the score.
                                    InsertString += ", NULL"
                                End If
                                ' This closes the VALUES list. If the two lists differ in count,
                                ' the insert throws and the function returns False.
                                InsertString += ")"

                                'Create the command to do the insert.
                                Dim InsertCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand(InsertString, GlobalConnection)
                                'Execute the command.
                                InsertCommand.ExecuteNonQuery()
                                'Kill the command.
                                InsertCommand.Dispose()
                                'Close the connection.
                                GlobalConnection.Close()

                                'Return True for success.
                                ReturnVar = True
                            Catch ex As Exception
                                'Close the connection.
                                GlobalConnection.Close()

                                'Return False for failure.
                                ReturnVar = False
                            End Try

                            'Close the connection.
                            GlobalConnection.Close()

                        Else
                            'ReceivedUserID has already been joined to ReceivedCourseID.  Set ReturnVar to True.
                            ReturnVar = True
                        End If
                    Else
                        'There is no knowledge centre course that has ReceivedCourseID in the database.
                        ReturnVar = False
                    End If
                Else
                    'Either a non-numeric, zero, or negative number ReceivedCourseID was received.
                    ReturnVar = False
                End If
            Else
                'There is no knowledge centre user that has ReceivedUserID in the database.
                ReturnVar = False
            End If
        Else
            'Either a non-numeric, zero, or negative number ReceivedUserID was received.
            ReturnVar = False
        End If

        'Return the value of ReturnVar.
        Return ReturnVar
    End Function

#End Region

#Region "EDIT Functions"

    'Version 5.7.061213.1500
    ''' <summary>If there is a seminar module with the ReceivedModuleID in IT_LC3_MODULE_SEMINAR_MFO, and the module has "seminar module MFO" content, then this function returns the HTML content string.  Tested and working 12Jun13.</summary>
    Public Shared Function GetSeminarModuleMFOForKnowledgeCentreModuleID(ByVal ReceivedModuleID As Integer) As String
        'Initialize the return value, ReturnVar.
        Dim ReturnVar As String = ""

        'Proceed only if we received a numeric, non-zero ReceivedModuleID.
        If (ReceivedModuleID <> Nothing) AndAlso (ReceivedModuleID <> 0) AndAlso (IsNumeric(ReceivedModuleID) = True) AndAlso (ReceivedModuleID > 0) Then
            'A numeric, non-zero ReceivedModuleID was received.  Proceed with the other validations.

            'Proceed only if there is a record for ReceivedModuleID in the knowledge centre database.
            If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                'There is a record for ReceivedModuleID in the knowledge centre database.  Proceed with the other validations.

                'Create a connection.
                Dim GlobalConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                ' Opened only after the ID and module existence checks have passed.
                Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)

                'Open Connection.
                GlobalConnection.Open()

                'Try to read the module record from the knowledge centre database seminar MFO table.
                Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT TOP 1 [content] FROM [IT_LC3_MODULE_SEMINAR_MFO] WHERE [IT_LC3_MODULE_SEMINAR_MFO].[module_id]=" & ReceivedModuleID, GlobalConnection)
                ' ReceivedModuleID is a positive Integer here, so only digits go into the query.
                ' TOP 1 reads only one row if a module has several. A module that passes the
                ' existence check above but has no row in this table returns an empty string.
                Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                'If we got a record for this user, get the data.
                If SelectCommandReader.HasRows Then
                    ' HasRows was True, so Read moves onto the single row.
                    SelectCommandReader.Read()

                    'Get the [content] field.
                    If IsDBNull(SelectCommandReader("content")) = False Then
                        ' Compared with a string, Nothing equals "", so this test and the next
                        ' both reject empty content. A NULL column is already handled by IsDBNull
                        ' above.
                        If SelectCommandReader("content") <> Nothing Then
                            ' An empty string is returned for an invalid ID, an unknown module, a
                            ' missing seminar row, NULL content and empty content alike. Callers
                            ' see only "no content".
                            If SelectCommandReader("content") <> "" Then
                                'Save the module [content] field data to the return string, ReturnVar.
                                ReturnVar = SelectCommandReader("content")
                            Else
                                'The module has no data in the [content] field (except for a null string).
                                ReturnVar = ""
                            End If
                        Else
                            'The module has no data in the [content] field (IsNothing).
                            ReturnVar = ""
                        End If
                    Else
                        'The module has no data in the [content] field (IsDBNull).
                        ReturnVar = ""
                    End If
                Else
                    'There is no record for ReceivedModuleID in the IT_LC3_MODULE_SEMINAR_MFO table.
                    ReturnVar = ""
                End If

                'Kill the command.
                SelectCommand.Dispose()
                'Close the data reader.
                SelectCommandReader.Close()
                'Close the connection.
                GlobalConnection.Close()
            Else
                'There is no module record in IT_LC3_MODULE with module_id = ReceivedModuleID.
                ReturnVar = ""
            End If
        Else
            'Either a non-numeric, zero, or negative number ReceivedModuleID was received.
            ReturnVar = ""
        End If

        'Return the value of ReturnVar.
        Return ReturnVar
    End Function

#End Region

#Region "Knowledge Centre DELETE Items"

    'Version 5.7.020313.1000
    ''' <summary>For the course with ReceivedCourseID, checks to see whether the ReceivedModuleID is joined to the course.  Returns True or False.  Tested and working 03Feb13.</summary>
    Public Shared Function IsModuleID_A_JoinedToCourseID_B(ByVal ReceivedModuleID As Integer, ByVal ReceivedCourseID As Integer) As Boolean
        'Initialize the return variable.
        Dim ReturnVar As Boolean = False

        'Proceed only if we received a non-zero, numeric ReceivedModuleID and a non-zero, numeric ReceivedCourseID.
        If (ReceivedModuleID <> Nothing) AndAlso (ReceivedModuleID <> 0) _
            AndAlso (IsNumeric(ReceivedModuleID) = True) AndAlso (ReceivedModuleID > 0) Then
            'A numeric, non-zero ReceivedModuleID was received.  Proceed with the other validations.

            'Proceed only if there is a record for ReceivedModuleID in the knowledge centre database.
            If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                'There is a record for ReceivedModuleID in the knowledge centre database module session table.  Proceed with the other validations.

                If (ReceivedCourseID <> Nothing) AndAlso (ReceivedCourseID <> 0) _
                    AndAlso (IsNumeric(ReceivedCourseID) = True) AndAlso (ReceivedCourseID > 0) Then
                    'A numeric, non-zero ReceivedCourseID was received.  Proceed with the other validations.

                    'Proceed only if there is a record for ReceivedCourseID in the knowledge centre database course session table.
                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                        'There is a record for ReceivedCourseID in the knowledge centre database course session table.  Proceed with the other validations.

                        'Create a connection and command to count the course module join records for ReceivedCourseID and ReceivedModuleID.

                        'Get Connection String.
                        Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Open Connection.
                        Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                        ' Opened only after both IDs and both existence checks have passed.
                        GlobalConnection.Open()

                        'Try to count the knowledge centre database course module join table records for ReceivedCourseID and ReceivedModuleID.
                        Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT COUNT(*) AS [MatchnigCourseModuleJoinIDCount] FROM [IT_LC3_COURSE_MODULE_JOIN] WHERE [IT_LC3_COURSE_MODULE_JOIN].[course_id]=" & ReceivedCourseID & " AND [IT_LC3_COURSE_MODULE_JOIN].[module_id]=" & ReceivedModuleID, GlobalConnection)
                        ' COUNT(*) always returns exactly one row, with 0 when nothing matches. So
                        ' once the query has run, the HasRows else branch below is not reached.
                        Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                        'If we got a record for this user, get the data.
                        If SelectCommandReader.HasRows Then
                            ' Read moves onto the single COUNT row.
                            SelectCommandReader.Read()

                            'Set the return value according to whether or not knowledge centre database course module join table records where [IT_LC3_COURSE_MODULE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_MODULE_JOIN].[module_id]=ReceivedModuleID exist.
                            If IsDBNull(SelectCommandReader("MatchnigCourseModuleJoinIDCount")) = False Then
                                ' A count of 0 compares equal to Nothing under late binding. No
                                ' matching join therefore returns False through this else branch,
                                ' not through the one under the > 0 test.
                                If SelectCommandReader("MatchnigCourseModuleJoinIDCount") <> Nothing Then
                                    If IsNumeric(SelectCommandReader("MatchnigCourseModuleJoinIDCount")) = True Then
                                        ' Two or more matching join rows still return True; only
                                        ' the existence of a join matters.
                                        If SelectCommandReader("MatchnigCourseModuleJoinIDCount") > 0 Then
                                            'There is at least one existing record in IT_LC3_COURSE_MODULE_JOIN where [IT_LC3_COURSE_MODULE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_MODULE_JOIN].[module_id]=ReceivedModuleID, so ReceivedModuleID is joined to ReceivedCourseID.
                                            ReturnVar = True
                                        Else
                                            'There are no existing records in IT_LC3_COURSE_MODULE_JOIN where [IT_LC3_COURSE_MODULE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_MODULE_JOIN].[module_id]=ReceivedModuleID,
                                            'so ReceivedModuleID is NOT joined to ReceivedCourseID.
                                            ReturnVar = False
                                        End If
                                    Else
                                        'The record could not be found in the knowledge centre database course module join table.
                                        ReturnVar = False
                                    End If
                                Else
                                    'The record could not be found in the knowledge centre database course module join table.
                                    ReturnVar = False
                                End If
                            Else
                                'The record could not be found in the knowledge centre database course module join table.
                                ReturnVar = False
                            End If
                        Else
                            'The record could not be found in the knowledge centre database course module join table, so return default.
                            ReturnVar = False
                        End If

                        'Dispose of the command, close the data reader, and close the connection.
                        SelectCommand.Dispose()
                        ' The reader is closed before the connection.
                        SelectCommandReader.Close()
                        GlobalConnection.Close()
                    Else
                        'There is no record for ReceivedCourseID in the knowledge centre course session table.
                        ReturnVar = False
                    End If
                Else
                    'Either an invalid, non-numeric, zero, or negative number ReceivedCourseID was received.
                    ReturnVar = False
                End If
            Else
                'There is no record for ReceivedModuleID in the knowledge centre database module session table.
                ReturnVar = False
            End If
        Else
            'Either an invalid, non-numeric, zero, or negative number ReceivedModuleID was received.
            ReturnVar = False
        End If

        'Return the return value.
        Return ReturnVar
    End Function

#End Region

#Region "Knowledge Centre Reporting Functions"

    'Version 5.6.072312.1500
    Public Shared Function IsResourceID_A_JoinedToCourseID_B(ByVal ReceivedResourceID As Integer, ByVal ReceivedCourseID As Integer) As Boolean
        'Initialize the return variable.
        Dim ReturnVar As Boolean = False

        'Proceed only if we received a non-zero, numeric ReceivedResourceID and a non-zero, numeric ReceivedCourseID.
        If (ReceivedResourceID <> Nothing) AndAlso (ReceivedResourceID <> 0) _
            AndAlso (IsNumeric(ReceivedResourceID) = True) AndAlso (ReceivedResourceID > 0) Then
            'A numeric, non-zero ReceivedResourceID was received.  Proceed with the other validations.

            'Proceed only if there is a record for ReceivedResourceID in the knowledge centre database.
            If IsThereAKnowledgeCentreResourceWithResourceID(ReceivedResourceID) = True Then
                'There is a record for ReceivedResourceID in the knowledge centre database.  Proceed with the other validations.

                If (ReceivedCourseID <> Nothing) AndAlso (ReceivedCourseID <> 0) _
                    AndAlso (IsNumeric(ReceivedCourseID) = True) AndAlso (ReceivedCourseID > 0) Then
                    'A numeric, non-zero ReceivedCourseID was received.  Proceed with the other validations.

                    'Proceed only if there is a record for ReceivedCourseID in the knowledge centre database course session table.
                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                        'There is a record for ReceivedCourseID in the knowledge centre database course session table.  Proceed with the other validations.

                        'Create a connection and command to count the course resource join records for ReceivedCourseID and ReceivedResourceID.

                        'Get Connection String.
                        Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Open Connection.
                        Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                        ' Opened only after both IDs and both existence checks have passed.
                        GlobalConnection.Open()

                        'Try to count the knowledge centre database course resource join table records for ReceivedCourseID and ReceivedResourceID.
                        Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT COUNT(*) AS [MatchnigCourseResourceJoinIDCount] FROM [IT_LC3_COURSE_RESOURCE_JOIN] WHERE [IT_LC3_COURSE_RESOURCE_JOIN].[course_id]=" & ReceivedCourseID & " AND [IT_LC3_COURSE_RESOURCE_JOIN].[resource_id]=" & ReceivedResourceID, GlobalConnection)
                        ' Returns True when at least one IT_LC3_COURSE_RESOURCE_JOIN row pairs the
                        ' course and the resource. Returns False for an invalid ID, an unknown
                        ' resource or course, or no join row. COUNT(*) always yields one row, so
                        ' HasRows is True whenever the query runs.
                        Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                        'If we got a record for this user, get the data.
                        If SelectCommandReader.HasRows Then
                            ' Read moves onto the single COUNT row.
                            SelectCommandReader.Read()

                            'Set the return value according to whether or not knowledge centre database course resource join table records where [IT_LC3_COURSE_RESOURCE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_RESOURCE_JOIN].[resource_id]=ReceivedResourceID exist.
                            If IsDBNull(SelectCommandReader("MatchnigCourseResourceJoinIDCount")) = False Then
                                ' A count of 0 equals Nothing under late binding, so no join row
                                ' returns False through this else branch.
                                If SelectCommandReader("MatchnigCourseResourceJoinIDCount") <> Nothing Then
                                    If IsNumeric(SelectCommandReader("MatchnigCourseResourceJoinIDCount")) = True Then
                                        ' Duplicate join rows still return True.
                                        If SelectCommandReader("MatchnigCourseResourceJoinIDCount") > 0 Then
                                            'There is at least one existing record in IT_LC3_COURSE_RESOURCE_JOIN where [IT_LC3_COURSE_RESOURCE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_RESOURCE_JOIN].[resource_id]=ReceivedResourceID, so ReceivedResourceID is joined to ReceivedCourseID.
                                            ReturnVar = True
                                        Else
                                            'There are no existing records in IT_LC3_COURSE_RESOURCE_JOIN where [IT_LC3_COURSE_RESOURCE_JOIN].[course_id]=ReceivedCourseID AND [IT_LC3_COURSE_RESOURCE_JOIN].[resource_id]=ReceivedResourceID,
                                            'so ReceivedResourceID is NOT joined to ReceivedCourseID.
                                            ReturnVar = False
                                        End If
                                    Else
                                        'The record could not be found in the knowledge centre database course resource join table.
                                        ReturnVar = False
                                    End If
                                Else
                                    'The record could not be found in the knowledge centre database course resource join table.
                                    ReturnVar = False
                                End If
                            Else
                                'The record could not be found in the knowledge centre database course resource join table.
                                ReturnVar = False
                            End If
                        Else
                            'The record could not be found in the knowledge centre database course resource join table, so return default.
                            ReturnVar = False
                        End If

                        'Dispose of the command, close the data reader, and close the connection.
                        SelectCommand.Dispose()
                        ' The reader is closed before the connection.
                        SelectCommandReader.Close()
                        GlobalConnection.Close()
                    Else
                        'There is no record for ReceivedCourseID in the knowledge centre course session table.
                        ReturnVar = False
                    End If
                Else
                    'Either an invalid, non-numeric, zero, or negative number ReceivedCourseID was received.
                    ReturnVar = False
                End If
            Else
                'There is no record for ReceivedResourceID in the knowledge centre database.
                ReturnVar = False
            End If
        Else
            'Either an invalid, non-numeric, zero, or negative number ReceivedResourceID was received.
            ReturnVar = False
        End If

        'Return the return value.
        Return ReturnVar
    End Function

    'Version 5.6.072312.1500
    ''' <summary>If the ModuleID corresponsds to a Test module, then it gets the average module score for a test ModuleID in a CourseID.</summary>
    Public Shared Function GetAverageScoreForTestModuleID_A_InCourseID_B(ByVal ReceivedModuleID As Integer, ByVal ReceivedCourseID As Integer) As Double
        'Initialize the return variable.
        Dim ReturnVar As Double = 0.0

        'Proceed only if we received a non-zero, numeric ReceivedModuleID and a non-zero, numeric ReceivedCourseID.
        If (ReceivedModuleID <> Nothing) AndAlso (ReceivedModuleID <> 0) _
            AndAlso (IsNumeric(ReceivedModuleID) = True) AndAlso (ReceivedModuleID > 0) Then
            'A numeric, non-zero ReceivedModuleID was received.  Proceed with the other validations.

            'Proceed only if there is a record for ReceivedModuleID in the knowledge centre database.
            If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                'There is a record for ReceivedModuleID in the knowledge centre database module session table.  Proceed with the other validations.

                If (ReceivedCourseID <> Nothing) AndAlso (ReceivedCourseID <> 0) _
                    AndAlso (IsNumeric(ReceivedCourseID) = True) AndAlso (ReceivedCourseID > 0) Then
                    'A numeric, non-zero ReceivedCourseID was received.  Proceed with the other validations.

                    'Proceed only if there is a record for ReceivedCourseID in the knowledge centre database course session table.
                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                        'There is a record for ReceivedCourseID in the knowledge centre database course session table.  Proceed with the other validations.

                        'Proceed only if ReceivedModuleID is joined to ReceivedCourseID.
                        If IsModuleID_A_JoinedToCourseID_B(ReceivedModuleID, ReceivedCourseID) = True Then
                            'ReceivedModuleID is joined to ReceivedCourseID.  Proceed with the other validations.

                            'Proceed only if the ReceivedModuleID corresponds to a Test module.
                            If GetModuleModeCodeForKnowledgeCentreModuleID(ReceivedModuleID).ToLower = "test" Then
                                'The mode code of the module corresponding to ReceivedModuleID is Test.  Proceed with the other validations.

                                'Create a connection and command to read the average module score from the course user result table for ReceivedCourseID and ReceivedModuleID.

                                'Get Connection String.
                                Dim GlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                                'Open Connection.
                                Dim GlobalConnection As New OleDb.OleDbConnection(GlobalConnectionString)
                                ' Opened only after the module, course, join and Test mode checks
                                ' have all passed. Before that, every failed check returns 0.0
                                ' without querying the result table.
                                GlobalConnection.Open()

                                'Get the AverageModuleScore from the knowledge centre database course user result table records for ReceivedCourseID.
                                Dim SQLString As String = "SELECT ROUND((CAST((AVG(CAST(([IT_LC3_COURSE_USER_RESULT].[score]) AS FLOAT))) AS FLOAT)), 2) AS [ModuleAverageScore] FROM [IT_LC3_COURSE_USER_RESULT] WHERE UPPER([IT_LC3_COURSE_USER_RESULT].[item_type]) LIKE 'MODULE' AND [IT_LC3_COURSE_USER_RESULT].[module_id]=" & ReceivedModuleID & " AND [IT_LC3_COURSE_USER_RESULT].[course_user_join_id] IN (SELECT [IT_LC3_COURSE_USER_JOIN].[course_user_join_id] FROM [IT_LC3_COURSE_USER_JOIN] WHERE [IT_LC3_COURSE_USER_JOIN].[course_id]=" & ReceivedCourseID & " AND UPPER([IT_LC3_COURSE_USER_JOIN].[course_progress_status_code]) IN ('ARCHIVED', 'COMPLETE')) AND [IT_LC3_COURSE_USER_RESULT].[completed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[finish_date] IS NOT NULL AND [IT_LC3_COURSE_USER_RESULT].[passed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[module_id] IN (SELECT [IT_LC3_MODULE].[module_id] FROM [IT_LC3_MODULE] WHERE UPPER([IT_LC3_MODULE].[module_mode_code]) LIKE 'TEST')"
                                ' The average counts only MODULE result rows for this module whose
                                ' join belongs to this course with status ARCHIVED or COMPLETE,
                                ' and that have completed_flag 1, a finish_date and passed_flag 1.
                                ' Failed attempts never lower the average. score is cast to FLOAT
                                ' before AVG so integer scores are not averaged with integer
                                ' division. For example, 80 and 85 average to 82.5, not 82, and
                                ' 80, 90 and 75 average to 81.666, which ROUND gives as 81.67. The
                                ' TEST subquery repeats in SQL the mode check already made above.
                                Dim SelectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLString, GlobalConnection)
                                ' The module and course IDs are positive Integers by this point,
                                ' so only digits are joined into the SQL text.
                                Dim SelectCommandReader As OleDb.OleDbDataReader = SelectCommand.ExecuteReader()

                                'If we got a record for this user, get the data.
                                If SelectCommandReader.HasRows Then
                                    ' AVG over no matching rows still returns one row whose value
                                    ' is NULL. The no-data case therefore reaches the IsDBNull
                                    ' test below, not the HasRows else branch.
                                    SelectCommandReader.Read()

                                    'Save the average score if it is neither IsDBNull nor IsNothing nor a non-number nor zero or less.
                                    If IsDBNull(SelectCommandReader("ModuleAverageScore")) = False Then
                                        ' A Double 0 compares equal to Nothing under late binding
                                        ' and takes the else branch, which returns 0.0.
                                        If SelectCommandReader("ModuleAverageScore") <> Nothing Then
                                            If IsNumeric(SelectCommandReader("ModuleAverageScore")) = True Then
                                                ' A zero average, no passing results and every
                                                ' failed check all return 0.0. Callers cannot tell
                                                ' these cases apart from the return value.
                                                If SelectCommandReader("ModuleAverageScore") > 0 Then
                                                    'There is a positive average score, so return it.
                                                    ReturnVar = SelectCommandReader("ModuleAverageScore")
                                                Else
                                                    'The average score is zero or less.
                                                    ReturnVar = 0.0
                                                End If
                                            Else
                                                'The average score is not a number.
                                                ReturnVar = 0.0
                                            End If
                                        Else
                                            'No average score was found.
                                            ReturnVar = 0.0
                                        End If
                                    Else
                                        'No average score was found.
                                        ReturnVar = 0.0
                                    End If
                                Else
                                    'No average score was found, so return default.
                                    ReturnVar = 0.0
                                End If

                                'Dispose of the command, close the data reader, and close the connection.
                                SelectCommand.Dispose()
                                ' The reader is closed before the connection.
                                SelectCommandReader.Close()
                                GlobalConnection.Close()
                            Else
                                'ReceivedModuleID does not correspond to a Test module.
                                ReturnVar = 0.0
                            End If
                        Else
                            'ReceivedModuleID is not joined to ReceivedCourseID.
                            ReturnVar = 0.0
                        End If
                    Else
                        'There is no record for ReceivedCourseID in the knowledge centre course session table.
                        ReturnVar = 0.0
                    End If
                Else
                    'Either an invalid, non-numeric, zero, or negative number ReceivedCourseID was received.
                    ReturnVar = 0.0
                End If
            Else
                'There is no record for ReceivedModuleID in the knowledge centre database module session table.
                ReturnVar = 0.0
            End If
        Else
            'Either an invalid, non-numeric, zero, or negative number ReceivedModuleID was received.
            ReturnVar = 0.0
        End If

        'Return the return value.
        Return ReturnVar
    End Function

#End Region

End Class
