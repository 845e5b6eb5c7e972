' Reads single facts about courses, users, course–user joins, modules, resources, results and user
' types from an OleDb database, one shared function per fact. Every function follows the same
' path: guard the argument (often with another existence check), open a new connection from the
' shared global connection string, run a one-row query, then walk nested checks that fall back to
' 0, "" , False or the default Date. Nothing is cached between calls, so each call, and each
' existence helper it calls first, opens and closes its own connection in turn. The cleanup at the
' end of each function runs after the return value has been assigned, so callers always receive
' the value chosen by the branch taken.
Option Explicit On

Partial Public Class KnowledgeCentreDatabaseAPI

    ''' <summary>
    ''' Returns the course_user_join_id for one course and user pair, or 0 when either ID is below
    ''' 1, unknown, not assigned, or the stored ID is null or not positive.
    ''' </summary>
    Public Shared Function GetCourseUserJoinIDForCourseID_A_AndUserID_B(ReceivedCourseID As Integer, ReceivedUserID As Integer) As Integer


        'invalid Course ID
        If ReceivedCourseID = Nothing Then Return (0)
        If IsNumeric(ReceivedCourseID) = False Then Return (0)
        ' For an Integer, Nothing means 0, so the earlier test already returns 0 for zero; this
        ' line adds the negatives, so only IDs of 1 or more go on to the database checks.
        If ReceivedCourseID <= 0 Then Return (0)
        ' The guards short-circuit in order: an unknown course returns 0 before the user is looked
        ' at, and no connection is opened here until every guard has passed.
        If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = False Then Return (0)

        'invalid User ID
        If ReceivedUserID = Nothing Then Return (0)
        If IsNumeric(ReceivedUserID) = False Then Return (0)
        If ReceivedUserID <= 0 Then Return (0)
        If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False Then Return (0)


        ' The helper takes the user ID first and the course ID second, the reverse of this
        ' function's parameter order; swapping them would check the wrong pairing.
        If IsUserID_A_AssignedToCourseID_B(ReceivedUserID, ReceivedCourseID) = False Then Return (0)


        ' All functions in this class read the same global connection string, so they all query
        ' the same database.
        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        ' The connection opens only after all guards, so a rejected call opens no connection in
        ' this function.
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        ' The query concatenates the two Integer IDs into the WHERE clause; if several rows share
        ' the pair, TOP 1 with no ORDER BY returns one of them with no guaranteed order.
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 course_user_join_id FROM IT_LC3_COURSE_USER_JOIN WHERE course_id=" & ReceivedCourseID & " AND user_id=" & ReceivedUserID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            ' HasRows only reports that a row exists; Read must run to position the reader on it
            ' before Item can be used.
            Reader.Read()

            If IsDBNull(Reader.Item("course_user_join_id")) = False Then
                ' With the late-bound comparison, Nothing here acts as 0, so a stored ID of 0
                ' already fails at this step and the function returns 0.
                If Reader.Item("course_user_join_id") <> Nothing Then

                    If IsNumeric(Reader.Item("course_user_join_id")) = True Then

                        If Reader.Item("course_user_join_id") > 0 Then

                            ' Assigning to the function name sets the return value without
                            ' leaving, so the cleanup lines below still run before the value is
                            ' handed back.
                            GetCourseUserJoinIDForCourseID_A_AndUserID_B = Reader.Item("course_user_join_id")
                            'VALID
                        Else
                            GetCourseUserJoinIDForCourseID_A_AndUserID_B = 0
                        End If

                    Else
                        GetCourseUserJoinIDForCourseID_A_AndUserID_B = 0
                    End If

                Else
                    GetCourseUserJoinIDForCourseID_A_AndUserID_B = 0
                End If
            Else
                GetCourseUserJoinIDForCourseID_A_AndUserID_B = 0
            End If

        Else

            GetCourseUserJoinIDForCourseID_A_AndUserID_B = 0
        End If

        ' Every branch above falls through to here; the reader is closed before the connection,
        ' and both must close for the connection to be released.
        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function


    ''' <summary>
    ''' Returns the course progress status code for a join ID in upper case, or "" when the ID is
    ''' below 1, has no join row, or the stored code is null or empty.
    ''' </summary>
    Public Shared Function GetCourseProgressStatusCodeForCourseUserJoinID(ReceivedCourseUserJoinID As Integer) As String


        If ReceivedCourseUserJoinID = Nothing Then Return ("")
        If IsNumeric(ReceivedCourseUserJoinID) = False Then Return ("")
        If ReceivedCourseUserJoinID <= 0 Then Return ("")
        ' The existence check makes its own query before this function opens its connection, so a
        ' valid call runs two queries in sequence.
        If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = False Then Return ("")

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        ' The query upper-cases the code and aliases it back to course_progress_status_code, so
        ' Reader.Item finds it by the plain column name.
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 UPPER(course_progress_status_code) AS [course_progress_status_code] FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("course_progress_status_code")) = False Then
                If Reader.Item("course_progress_status_code") <> Nothing Then
                    ' An empty stored code gives the same "" as a missing row, so callers cannot
                    ' tell those two cases apart.
                    If Reader.Item("course_progress_status_code") <> "" Then

                        ' The value is upper-cased in SQL and again here, so a stored "abc" comes
                        ' back as "ABC" either way.
                        GetCourseProgressStatusCodeForCourseUserJoinID = Reader.Item("course_progress_status_code").ToUpper

                    Else
                        GetCourseProgressStatusCodeForCourseUserJoinID = ""
                    End If

                Else
                    GetCourseProgressStatusCodeForCourseUserJoinID = ""
                End If
            Else
                GetCourseProgressStatusCodeForCourseUserJoinID = ""
            End If

        Else

            GetCourseProgressStatusCodeForCourseUserJoinID = ""
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function

    ''' <summary>
    ''' Returns date_assigned for a join ID; every failing case returns Nothing, which for a Date is
    ''' its default value, so callers must compare against that default rather than test for null.
    ''' </summary>
    Public Shared Function GetDateAssignedForCourseUserJoinID(ReceivedCourseUserJoinID As Integer) As Date

        If ReceivedCourseUserJoinID = Nothing Then Return Nothing
        If IsNumeric(ReceivedCourseUserJoinID) = False Then Return Nothing
        If ReceivedCourseUserJoinID <= 0 Then Return Nothing
        ' Same guard chain as the other join getters: ID of 1 or more, then a join row must exist.
        If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = False Then Return Nothing

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        ' The query reads date_assigned for the given join ID, concatenated as Integer text.
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 date_assigned FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("date_assigned")) = False Then
                If Reader.Item("date_assigned") <> Nothing Then

                    ' IsDate rejects a stored value that cannot be read as a date, and that case
                    ' returns the default Date too.
                    If IsDate(Reader.Item("date_assigned")) = True Then

                        ' The late-bound Object is converted to Date on assignment.
                        GetDateAssignedForCourseUserJoinID = Reader.Item("date_assigned")

                    Else
                        GetDateAssignedForCourseUserJoinID = Nothing
                    End If

                Else
                    GetDateAssignedForCourseUserJoinID = Nothing
                End If
            Else
                GetDateAssignedForCourseUserJoinID = Nothing
            End If

        Else

            GetDateAssignedForCourseUserJoinID = Nothing
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function

    ''' <summary>
    ''' Returns date_started for a join ID the same way as GetDateAssignedForCourseUserJoinID, with
    ''' the default Date for a bad ID, a missing row, null or a value that is not a date.
    ''' </summary>
    Public Shared Function GetDateStartedForCourseUserJoinID(ReceivedCourseUserJoinID As Integer) As Date

        If ReceivedCourseUserJoinID = Nothing Then Return Nothing
        If IsNumeric(ReceivedCourseUserJoinID) = False Then Return Nothing
        If ReceivedCourseUserJoinID <= 0 Then Return Nothing
        If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = False Then Return Nothing

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 date_started FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("date_started")) = False Then
                If Reader.Item("date_started") <> Nothing Then

                    If IsDate(Reader.Item("date_started")) = True Then

                        GetDateStartedForCourseUserJoinID = Reader.Item("date_started")

                    Else
                        GetDateStartedForCourseUserJoinID = Nothing
                    End If

                Else
                    GetDateStartedForCourseUserJoinID = Nothing
                End If
            Else
                GetDateStartedForCourseUserJoinID = Nothing
            End If

        Else

            GetDateStartedForCourseUserJoinID = Nothing
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function

    ''' <summary>
    ''' Returns date_lastvisited for a join ID, following the same guard, query and fallback steps
    ''' as the other date getters.
    ''' </summary>
    Public Shared Function GetDateLastVisitedForCourseUserJoinID(ReceivedCourseUserJoinID As Integer) As Date

        If ReceivedCourseUserJoinID = Nothing Then Return Nothing
        If IsNumeric(ReceivedCourseUserJoinID) = False Then Return Nothing
        If ReceivedCourseUserJoinID <= 0 Then Return Nothing
        If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = False Then Return Nothing

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 date_lastvisited FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("date_lastvisited")) = False Then
                If Reader.Item("date_lastvisited") <> Nothing Then

                    If IsDate(Reader.Item("date_lastvisited")) = True Then

                        GetDateLastVisitedForCourseUserJoinID = Reader.Item("date_lastvisited")

                    Else
                        GetDateLastVisitedForCourseUserJoinID = Nothing
                    End If

                Else
                    GetDateLastVisitedForCourseUserJoinID = Nothing
                End If
            Else
                GetDateLastVisitedForCourseUserJoinID = Nothing
            End If

        Else

            GetDateLastVisitedForCourseUserJoinID = Nothing
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function

    ''' <summary>
    ''' Returns date_completed for a join ID; a null column, which the checks turn into the default
    ''' Date, is indistinguishable from an invalid ID.
    ''' </summary>
    Public Shared Function GetDateCompletedForCourseUserJoinID(ReceivedCourseUserJoinID As Integer) As Date

        If ReceivedCourseUserJoinID = Nothing Then Return Nothing
        If IsNumeric(ReceivedCourseUserJoinID) = False Then Return Nothing
        If ReceivedCourseUserJoinID <= 0 Then Return Nothing
        If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = False Then Return Nothing

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 date_completed FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("date_completed")) = False Then
                If Reader.Item("date_completed") <> Nothing Then

                    If IsDate(Reader.Item("date_completed")) = True Then

                        GetDateCompletedForCourseUserJoinID = Reader.Item("date_completed")

                    Else
                        GetDateCompletedForCourseUserJoinID = Nothing
                    End If

                Else
                    GetDateCompletedForCourseUserJoinID = Nothing
                End If
            Else
                GetDateCompletedForCourseUserJoinID = Nothing
            End If

        Else

            GetDateCompletedForCourseUserJoinID = Nothing
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()


    End Function

    ''' <summary>
    ''' True when at least one module row has the given ID; IDs below 1 return False before any
    ''' connection is opened.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID As Integer) As Boolean

        If ReceivedModuleID = Nothing Then Return (False)
        If IsNumeric(ReceivedModuleID) = False Then Return False
        If ReceivedModuleID <= 0 Then Return (False)


        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        ' COUNT(*) with no GROUP BY yields exactly one row, holding 0 when nothing matches, so the
        ' checks below decide the answer.
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT COUNT(*) AS [MatchingModuleIDCount] FROM IT_LC3_MODULE WHERE module_id=" & ReceivedModuleID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("MatchingModuleIDCount")) = False Then
                ' A count of 0 compares equal to Nothing here, so no match already returns False
                ' at this step.
                If Reader.Item("MatchingModuleIDCount") <> Nothing Then

                    If IsNumeric(Reader.Item("MatchingModuleIDCount")) = True Then

                        If Reader.Item("MatchingModuleIDCount") > 0 Then

                            IsThereAKnowledgeCentreModuleWithModuleID = True
                            'VALID
                        Else
                            IsThereAKnowledgeCentreModuleWithModuleID = False
                        End If

                    Else
                        IsThereAKnowledgeCentreModuleWithModuleID = False
                    End If

                Else
                    IsThereAKnowledgeCentreModuleWithModuleID = False
                End If
            Else
                IsThereAKnowledgeCentreModuleWithModuleID = False
            End If

        Else

            IsThereAKnowledgeCentreModuleWithModuleID = False
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' True when at least one resource row has the given ID, counted the same way as the module
    ''' check.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreResourceWithResourceID(ReceivedResourceID As Integer) As Boolean

        If ReceivedResourceID = Nothing Then Return (False)
        If IsNumeric(ReceivedResourceID) = False Then Return False
        If ReceivedResourceID <= 0 Then Return (False)


        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT COUNT(*) AS [MatchingResourceIDCount] FROM IT_LC3_RESOURCE WHERE resource_id=" & ReceivedResourceID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("MatchingResourceIDCount")) = False Then
                If Reader.Item("MatchingResourceIDCount") <> Nothing Then

                    If IsNumeric(Reader.Item("MatchingResourceIDCount")) = True Then

                        If Reader.Item("MatchingResourceIDCount") > 0 Then

                            IsThereAKnowledgeCentreResourceWithResourceID = True
                            'VALID
                        Else
                            IsThereAKnowledgeCentreResourceWithResourceID = False
                        End If

                    Else
                        IsThereAKnowledgeCentreResourceWithResourceID = False
                    End If

                Else
                    IsThereAKnowledgeCentreResourceWithResourceID = False
                End If
            Else
                IsThereAKnowledgeCentreResourceWithResourceID = False
            End If

        Else

            IsThereAKnowledgeCentreResourceWithResourceID = False
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' Returns a result row's item_type in upper case, or "" for an ID below 1, an ID with no
    ''' result row, or a null or empty value.
    ''' </summary>
    Public Shared Function GetItemTypeForCourseUserResultID(ReceivedCourseUserResultID As Integer) As String


        If ReceivedCourseUserResultID = Nothing Then Return ("")
        If IsNumeric(ReceivedCourseUserResultID) = False Then Return ("")
        If ReceivedCourseUserResultID <= 0 Then Return ("")
        ' Uses IsThereACourseUserResultWithCourseUserResultID from this file, which runs its own
        ' COUNT query first.
        If IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID) = False Then Return ("")

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 UPPER(item_type) AS [item_type] FROM IT_LC3_COURSE_USER_RESULT WHERE course_user_result_id=" & ReceivedCourseUserResultID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("item_type")) = False Then
                If Reader.Item("item_type") <> Nothing Then
                    If Reader.Item("item_type") <> "" Then

                        ' Upper-cased in SQL and again here, so the casing of the stored value
                        ' never reaches the caller.
                        GetItemTypeForCourseUserResultID = Reader.Item("item_type").ToUpper

                    Else
                        GetItemTypeForCourseUserResultID = ""
                    End If

                Else
                    GetItemTypeForCourseUserResultID = ""
                End If
            Else
                GetItemTypeForCourseUserResultID = ""
            End If

        Else

            GetItemTypeForCourseUserResultID = ""
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' Counts how many different courses are joined to a user, returning 0 for a bad or unknown
    ''' user ID or a user with no joins.
    ''' </summary>
    Public Shared Function GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID(ReceivedUserID As Integer) As Integer

        If ReceivedUserID = Nothing Then Return (0)
        If IsNumeric(ReceivedUserID) = False Then Return (0)
        If ReceivedUserID <= 0 Then Return (0)
        If KnowledgeCentreDatabaseAPI.IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False Then Return (0)

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        ' COUNT(DISTINCT course_id) counts each course once: join rows for a user with course IDs
        ' 3, 3 and 5 give 2.
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT COUNT(DISTINCT(course_id)) AS [NumberOfCoursesCount] FROM IT_LC3_COURSE_USER_JOIN WHERE user_id=" & ReceivedUserID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("NumberOfCoursesCount")) = False Then
                If Reader.Item("NumberOfCoursesCount") <> Nothing Then

                    If IsNumeric(Reader.Item("NumberOfCoursesCount")) = True Then

                        If Reader.Item("NumberOfCoursesCount") > 0 Then

                            ' The count is converted to Integer on assignment; a count of 0 never
                            ' reaches here and returns 0 from the branches below.
                            GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = Reader.Item("NumberOfCoursesCount")
                            'VALID
                        Else
                            GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = 0
                        End If

                    Else
                        GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = 0
                    End If

                Else
                    GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = 0
                End If
            Else
                GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = 0
            End If

        Else

            GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID = 0
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' Returns the course's status code from IT_LC3_COURSE in upper case, or "" when the ID is
    ''' below 1, no course has that ID, or the code is null or empty.
    ''' </summary>
    Public Shared Function GetCourseStatusCodeForKnowledgeCentreCourseID(ReceivedCourseID As Integer) As String

        If ReceivedCourseID = Nothing Then Return ("")
        If IsNumeric(ReceivedCourseID) = False Then Return ("")
        If ReceivedCourseID <= 0 Then Return ("")
        If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = False Then Return ("")


        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT TOP 1 UPPER(course_status_code) AS [course_status_code] FROM IT_LC3_COURSE WHERE course_id=" & ReceivedCourseID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("course_status_code")) = False Then
                If Reader.Item("course_status_code") <> Nothing Then
                    If Reader.Item("course_status_code") <> "" Then

                        ' Upper-casing twice means a stored "abc" is returned as "ABC".
                        GetCourseStatusCodeForKnowledgeCentreCourseID = Reader.Item("course_status_code").ToUpper

                    Else
                        GetCourseStatusCodeForKnowledgeCentreCourseID = ""
                    End If

                Else
                    GetCourseStatusCodeForKnowledgeCentreCourseID = ""
                End If
            Else
                GetCourseStatusCodeForKnowledgeCentreCourseID = ""
            End If

        Else

            GetCourseStatusCodeForKnowledgeCentreCourseID = ""
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' True when at least one user type code equals the given code. Nothing and "" both return
    ''' False before any connection is opened.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreUserTypeWithUserTypeCode(ReceivedUserTypeCode As String) As Boolean

        If ReceivedUserTypeCode = Nothing Then Return (False)
        If ReceivedUserTypeCode = "" Then Return (False)

        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT COUNT(*) AS [MatchingUserTypeCodeCount] FROM IT_LC3_USER_TYPE WHERE UPPER(user_type_code) = ?"


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)
        ' OleDb binds parameters by position to each ?, not by name, so this value fills the only
        ' placeholder. The input goes through CompleteHTMLEncode, then Trim and ToUpper, and is
        ' compared with the upper-cased column, so matching ignores case. Trimming happens after
        ' the guards above, so a whitespace-only code still reaches the query.
        Command.Parameters.AddWithValue("@UserTypeCode", CompleteHTMLEncode(ReceivedUserTypeCode).Trim.ToUpper)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("MatchingUserTypeCodeCount")) = False Then
                If Reader.Item("MatchingUserTypeCodeCount") <> Nothing Then

                    If IsNumeric(Reader.Item("MatchingUserTypeCodeCount")) = True Then

                        ' Any positive count, including duplicates of the same code, gives True.
                        If Reader.Item("MatchingUserTypeCodeCount") > 0 Then

                            IsThereAKnowledgeCentreUserTypeWithUserTypeCode = True
                            'VALID
                        Else
                            IsThereAKnowledgeCentreUserTypeWithUserTypeCode = False
                        End If

                    Else
                        IsThereAKnowledgeCentreUserTypeWithUserTypeCode = False
                    End If

                Else
                    IsThereAKnowledgeCentreUserTypeWithUserTypeCode = False
                End If
            Else
                IsThereAKnowledgeCentreUserTypeWithUserTypeCode = False
            End If

        Else

            IsThereAKnowledgeCentreUserTypeWithUserTypeCode = False
        End If

        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

    ''' <summary>
    ''' True when a result row with the given ID exists. GetItemTypeForCourseUserResultID relies on
    ''' it as its guard, so its rules on IDs below 1 apply there too.
    ''' </summary>
    Public Shared Function IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID As Integer) As Boolean

        If ReceivedCourseUserResultID = Nothing Then Return (False)
        If IsNumeric(ReceivedCourseUserResultID) = False Then Return False
        If ReceivedCourseUserResultID <= 0 Then Return (False)


        Dim TempConnectionString As String = KnowledgeCentreDatabaseAPI.GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TempConnection = New System.Data.OleDb.OleDbConnection(TempConnectionString)
        TempConnection.Open()
        Dim SQL As String
        Dim Command As System.Data.OleDb.OleDbCommand
        Dim Reader As System.Data.OleDb.OleDbDataReader


        'create SQL

        SQL = "SELECT COUNT(*) AS [MatchingCourseUserResultIDCount] FROM IT_LC3_COURSE_USER_RESULT WHERE course_user_result_id=" & ReceivedCourseUserResultID


        'create command
        Command = New System.Data.OleDb.OleDbCommand(SQL, TempConnection)

        'execute command
        Reader = Command.ExecuteReader()

        'set values

        If Reader.HasRows = True Then
            Reader.Read()

            If IsDBNull(Reader.Item("MatchingCourseUserResultIDCount")) = False Then
                If Reader.Item("MatchingCourseUserResultIDCount") <> Nothing Then

                    If IsNumeric(Reader.Item("MatchingCourseUserResultIDCount")) = True Then

                        ' A count of 1 or more means the ID exists; duplicate rows still give
                        ' True.
                        If Reader.Item("MatchingCourseUserResultIDCount") > 0 Then

                            IsThereACourseUserResultWithCourseUserResultID = True
                            'VALID
                        Else
                            IsThereACourseUserResultWithCourseUserResultID = False
                        End If

                    Else
                        IsThereACourseUserResultWithCourseUserResultID = False
                    End If

                Else
                    IsThereACourseUserResultWithCourseUserResultID = False
                End If
            Else
                IsThereACourseUserResultWithCourseUserResultID = False
            End If

        Else

            IsThereACourseUserResultWithCourseUserResultID = False
        End If

        ' As in the other functions, the reader and connection close only on the normal path,
        ' after the return value is set.
        Command.Dispose()
        Reader.Close()
        TempConnection.Close()

    End Function

End Class
