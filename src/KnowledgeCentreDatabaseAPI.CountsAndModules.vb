' Reads single values from the Knowledge Centre database over OLE DB: an existence test for a
' certificate copy, active, inactive and total user counts per organisation, course counts per
' progress status for a user, a user id by email address, a module's title and mode code, and the
' module id behind a course user result. Each function follows the same path. It rejects zero,
' negative or empty input, usually calls an existence check defined elsewhere in the class, opens
' its own connection from GetKnowledgeCentreDatabaseAPIGlobalConnectionString, runs one SELECT,
' reads the first row and closes the command, reader and connection. A rejected input, a missing
' row or an unusable value all collapse to 0, False or an empty string, so callers cannot tell
' "not found" from "zero" by the result alone. No state is kept between calls apart from the
' connection string fetched on each call.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic


Partial Public Class KnowledgeCentreDatabaseAPI


#Region "Get Functions"
    ''' <summary>
    ''' Returns True only when a positive id matches at least one row in
    ''' IT_LC3_COURSE_USER_CERTIFICATE_COPY. Unlike the other lookups here, it goes straight to its
    ''' count query with no separate existence check first.
    ''' </summary>
    Public Shared Function IsThereACourseUserCertificateCopyWithCourseUserCertificateCopyID(ByVal ReceivedCourseUserCertificateCopyID As Integer) As Boolean

        Dim ReturnValue As Boolean = False

        ' For an Integer parameter, Nothing compares as 0, so this test and the next both catch a
        ' zero id. A negative id falls through to the <= 0 test, so only ids of 1 or more ever
        ' reach the database.
        If (ReceivedCourseUserCertificateCopyID = Nothing) Then
            ReturnValue = False

        ElseIf (ReceivedCourseUserCertificateCopyID = 0) Then
            ReturnValue = False

        ElseIf (IsNumeric(ReceivedCourseUserCertificateCopyID) = False) Then
            ReturnValue = False

        ElseIf (ReceivedCourseUserCertificateCopyID <= 0) Then
            ReturnValue = False

        Else

            ' A fresh connection is opened for this call alone and closed at the end of this
            ' branch, so nothing stays open between calls.
            Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
            Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
            KnowledgeCentreDatabaseAPIGlobalConnection.Open()

            Dim GetReader As OleDbDataReader
            Dim GetCommand As OleDbCommand

            ' The id is an Integer that has already passed the positive check, so the joined text
            ' holds only digits. For example, 42 gives "... WHERE
            ' course_user_certificate_copy_id=42".
            Dim StringSQL As String = "SELECT COUNT(*) AS [MatchingCourseUserCertificateCopyIDCount] FROM IT_LC3_COURSE_USER_CERTIFICATE_COPY" & " WHERE course_user_certificate_copy_id=" & ReceivedCourseUserCertificateCopyID
            GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
            GetReader = GetCommand.ExecuteReader()


            ' COUNT(*) without GROUP BY yields exactly one row even when nothing matches, holding
            ' 0 in that case. The usual path is therefore a Read followed by the count tests
            ' below, and the no-rows branch only guards the reader.
            If GetReader.HasRows = True Then
                GetReader.Read()

                If IsDBNull(GetReader("MatchingCourseUserCertificateCopyIDCount")) = False Then
                    If GetReader("MatchingCourseUserCertificateCopyIDCount") <> Nothing Then
                        If IsNumeric(GetReader("MatchingCourseUserCertificateCopyIDCount")) = True Then
                            ' Any count of 1 or more gives True. Duplicate rows for one id, such
                            ' as a count of 3, give the same True as a single match.
                            If GetReader("MatchingCourseUserCertificateCopyIDCount") > 0 Then
                                ReturnValue = True
                            Else
                                ReturnValue = False
                            End If
                        Else
                            'MatchingCourseUserCertificateCopyIDCount value is not a number
                            ReturnValue = False
                        End If
                    Else
                        'MatchingCourseUserCertificateCopyIDCount value equals nothing
                        ReturnValue = False
                    End If
                Else
                    'MatchingCourseUserCertificateCopyIDCount value is database null
                    ReturnValue = False
                End If
            Else
                ReturnValue = False
            End If

            ' The command, reader and connection are all released here on the normal path. The
            ' reader is closed before the connection it reads from.
            GetCommand.Dispose()
            GetReader.Close()
            KnowledgeCentreDatabaseAPIGlobalConnection.Close()

        End If

        ' Assigning to the function name sets the value the function returns when it ends.
        IsThereACourseUserCertificateCopyWithCourseUserCertificateCopyID = ReturnValue

    End Function

    ''' <summary>
    ''' Counts distinct users with live=1 in the given organisation. It returns 0 for an
    ''' organisation with no active users and also for any input that fails the checks, so the two
    ''' cases look alike to a caller.
    ''' </summary>
    Public Shared Function GetNumberOfActiveUsersInKnowledgeCentreOrganisationID(ByVal ReceivedOrganisationID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        ' Zero and negative ids return 0 here before any database work, using the same guard chain
        ' as the other id-based lookups in this class.
        If (ReceivedOrganisationID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedOrganisationID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID <= 0) Then
            ReturnValue = 0

        Else


            ''check if we have a knowledge centre organisation with that id
            If (IsThereAKnowledgeCentreOrganisationWithOrganisationID(ReceivedOrganisationID) = False) Then
                ReturnValue = 0

            Else

                ' Only reached after the organisation check returns True. The count query below
                ' then needs its own connection, so a valid id costs the check plus this query.
                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' live=1 limits the count to active users. DISTINCT(user_id) counts a user once
                ' even if several rows share that id: rows for users 4, 4 and 9 give 2.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount]" & " FROM IT_LC3_USER" & " WHERE live=1" & " AND organisation_id=" & ReceivedOrganisationID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("MatchingUsersCount")) = False Then
                        If GetReader("MatchingUsersCount") <> Nothing Then
                            If IsNumeric(GetReader("MatchingUsersCount")) = True Then
                                ' The count arrives as an Object and is compared and assigned
                                ' through Visual Basic's late-bound conversion. A count of 5
                                ' becomes the Integer 5, and a count of 0 takes the Else branch
                                ' and returns 0.
                                If GetReader("MatchingUsersCount") > 0 Then
                                    ReturnValue = GetReader("MatchingUsersCount")
                                Else
                                    ReturnValue = 0
                                End If
                            Else
                                'MatchingUsersCount value is not a number
                                ReturnValue = 0
                            End If
                        Else
                            'MatchingUsersCount value equals nothing
                            ReturnValue = 0
                        End If
                    Else
                        'MatchingUsersCount value is database null
                        ReturnValue = 0
                    End If
                Else
                    ReturnValue = 0
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If


        GetNumberOfActiveUsersInKnowledgeCentreOrganisationID = ReturnValue

    End Function

    ''' <summary>
    ''' Same steps as the active-user count, but it counts distinct users with live=0 in the
    ''' organisation.
    ''' </summary>
    Public Shared Function GetNumberOfInactiveUsersInKnowledgeCentreOrganisationID(ByVal ReceivedOrganisationID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedOrganisationID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedOrganisationID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID <= 0) Then
            ReturnValue = 0

        Else


            ''check if we have a knowledge centre organisation with that id
            If (IsThereAKnowledgeCentreOrganisationWithOrganisationID(ReceivedOrganisationID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()


                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' Users whose live value is neither 0 nor 1, or is NULL, appear in neither this
                ' count nor the active count. They are still included in the total count further
                ' down.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount]" & " FROM IT_LC3_USER" & " WHERE live=0" & " AND organisation_id=" & ReceivedOrganisationID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("MatchingUsersCount")) = False Then
                        If GetReader("MatchingUsersCount") <> Nothing Then
                            If IsNumeric(GetReader("MatchingUsersCount")) = True Then
                                ' Only a positive count is copied into the result. A zero count,
                                ' and every unreadable value in the branches below, leave 0.
                                If GetReader("MatchingUsersCount") > 0 Then
                                    ReturnValue = GetReader("MatchingUsersCount")
                                Else
                                    ReturnValue = 0
                                End If
                            Else
                                'MatchingUsersCount value is not a number
                                ReturnValue = 0
                            End If
                        Else
                            'MatchingUsersCount value equals nothing
                            ReturnValue = 0
                        End If
                    Else
                        'MatchingUsersCount value is database null
                        ReturnValue = 0
                    End If
                Else
                    ReturnValue = 0
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()


            End If

        End If


        GetNumberOfInactiveUsersInKnowledgeCentreOrganisationID = ReturnValue

    End Function

    ''' <summary>
    ''' Looks up the user_id of the first user whose lower-cased stored email equals the prepared
    ''' address. It returns 0 for Nothing, an empty or invalid address, an address with no matching
    ''' user, or a stored id of 0 or below.
    ''' </summary>
    Public Shared Function GetUserIDForKnowledgeCentreUserWithEmailAddress(ByVal ReceivedEmailAddress As String) As Integer

        Dim ReturnValue As Integer = 0

        ' For a String, Visual Basic treats Nothing and "" as equal in this comparison, so both a
        ' null and an empty address return 0 here before IsEmailAddressValid is called.
        If (ReceivedEmailAddress = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedEmailAddress = "") Then
            ReturnValue = 0

        ElseIf (IsEmailAddressValid(ReceivedEmailAddress) = False) Then
            ReturnValue = 0

        Else

            'check if we have a knowledge centre user with that email address
            If (IsThereAKnowledgeCentreUserWithEmailAddress(ReceivedEmailAddress) = False) Then
                ReturnValue = 0

            Else

                ' Reached only after IsThereAKnowledgeCentreUserWithEmailAddress returns True for
                ' the same address. The lookup below therefore runs as a second step after that
                ' check.
                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' The address is passed as a parameter, not joined into the SQL, and compared with
                ' "=", so a "_" inside it matches only itself. TOP 1 keeps just the first matching
                ' row when several rows share an address.
                Dim StringSQL As String = "SELECT TOP 1 user_id FROM IT_LC3_USER" & " WHERE LOWER(email)" & " =" & " ?"
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetCommand.Parameters.AddWithValue("@email", CompleteHTMLEncode(ReceivedEmailAddress).Trim.ToLower)
                GetReader = GetCommand.ExecuteReader()


                ' With TOP 1 the reader holds at most one row. When no row matches, HasRows is
                ' False and the method returns 0.
                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("user_id")) = False Then
                        If GetReader("user_id") <> Nothing Then
                            If IsNumeric(GetReader("user_id")) = True Then
                                ' A stored user_id of 0 or below is treated the same as no match,
                                ' so callers can use any positive return as a real id.
                                If GetReader("user_id") > 0 Then
                                    ReturnValue = GetReader("user_id")
                                Else
                                    ReturnValue = 0
                                End If
                            Else
                                'user_id value is not a number
                                ReturnValue = 0
                            End If
                        Else
                            'user_id value equals nothing
                            ReturnValue = 0
                        End If
                    Else
                        'user_id value is database null
                        ReturnValue = 0
                    End If
                Else

                    'no rows at all
                    ReturnValue = 0
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If


        GetUserIDForKnowledgeCentreUserWithEmailAddress = ReturnValue

    End Function

    ''' <summary>
    ''' Counts the distinct courses linked to the user in IT_LC3_COURSE_USER_JOIN whose progress
    ''' status code is ASSIGNED.
    ''' </summary>
    Public Shared Function GetNumberOfCoursesAssignedAndNotStartedForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedUserID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedUserID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID <= 0) Then
            ReturnValue = 0

        Else


            ''check that we have a knowledge centre user with that user id
            If (IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' A LIKE pattern with no wildcard characters matches the whole value only, so this
                ' selects rows whose code is exactly the text ASSIGNED. DISTINCT(course_id) counts
                ' a course once even when the user has several ASSIGNED rows for it: courses 3, 3
                ' and 8 give 2.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(course_id)) AS [NumberOfCoursesCount]" & " FROM IT_LC3_COURSE_USER_JOIN" & " WHERE course_progress_status_code LIKE 'ASSIGNED'" & " AND user_id=" & ReceivedUserID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("NumberOfCoursesCount")) = False Then
                        If GetReader("NumberOfCoursesCount") <> Nothing Then
                            If IsNumeric(GetReader("NumberOfCoursesCount")) = True Then
                                If GetReader("NumberOfCoursesCount") > 0 Then
                                    ReturnValue = GetReader("NumberOfCoursesCount")
                                Else
                                    ' ReturnValue is an Integer, so False is stored as 0 here and
                                    ' in the branches below. A zero count or an unreadable value
                                    ' therefore returns 0.
                                    ReturnValue = False
                                End If
                            Else
                                'NumberOfCoursesCount value is not a number
                                ReturnValue = False
                            End If
                        Else
                            'NumberOfCoursesCount value equals nothing
                            ReturnValue = False
                        End If
                    Else
                        'NumberOfCoursesCount value is database null
                        ReturnValue = False
                    End If
                Else
                    ReturnValue = False
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetNumberOfCoursesAssignedAndNotStartedForKnowledgeCentreUserID = ReturnValue

    End Function

    ''' <summary>
    ''' Same steps as the ASSIGNED count, but counts the user's distinct courses whose status code
    ''' is PROGRESS.
    ''' </summary>
    Public Shared Function GetNumberOfCoursesAssignedAndInProgressForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedUserID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedUserID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID <= 0) Then
            ReturnValue = 0

        Else


            ''check that we have a knowledge centre user with that user id
            If (IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()


                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' The user id is joined into the SQL as digits after the positive check. Only the
                ' status text differs from the other three course counts.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(course_id)) AS [NumberOfCoursesCount]" & " FROM IT_LC3_COURSE_USER_JOIN" & " WHERE course_progress_status_code LIKE 'PROGRESS'" & " AND user_id=" & ReceivedUserID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("NumberOfCoursesCount")) = False Then
                        If GetReader("NumberOfCoursesCount") <> Nothing Then
                            If IsNumeric(GetReader("NumberOfCoursesCount")) = True Then
                                ' Only a positive count becomes the result. In every other branch
                                ' False is stored, which converts to 0.
                                If GetReader("NumberOfCoursesCount") > 0 Then
                                    ReturnValue = GetReader("NumberOfCoursesCount")
                                Else
                                    ReturnValue = False
                                End If
                            Else
                                'NumberOfCoursesCount value is not a number
                                ReturnValue = False
                            End If
                        Else
                            'NumberOfCoursesCount value equals nothing
                            ReturnValue = False
                        End If
                    Else
                        'NumberOfCoursesCount value is database null
                        ReturnValue = False
                    End If
                Else
                    ReturnValue = False
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetNumberOfCoursesAssignedAndInProgressForKnowledgeCentreUserID = ReturnValue

    End Function

    ''' <summary>
    ''' Same steps as the ASSIGNED count, but counts the user's distinct courses whose status code
    ''' is COMPLETE.
    ''' </summary>
    Public Shared Function GetNumberOfCoursesAssignedAndCompletedForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedUserID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedUserID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID <= 0) Then
            ReturnValue = 0

        Else


            ''check that we have a knowledge centre user with that user id
            If (IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' A course the user has under several status codes is counted by each matching
                ' method, not only by this one.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(course_id)) AS [NumberOfCoursesCount]" & " FROM IT_LC3_COURSE_USER_JOIN" & " WHERE course_progress_status_code LIKE 'COMPLETE'" & " AND user_id=" & ReceivedUserID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("NumberOfCoursesCount")) = False Then
                        If GetReader("NumberOfCoursesCount") <> Nothing Then
                            If IsNumeric(GetReader("NumberOfCoursesCount")) = True Then
                                If GetReader("NumberOfCoursesCount") > 0 Then
                                    ' The late-bound Object count is converted to Integer on
                                    ' assignment. For example, 4 distinct completed courses return
                                    ' 4.
                                    ReturnValue = GetReader("NumberOfCoursesCount")
                                Else
                                    ReturnValue = False
                                End If
                            Else
                                'NumberOfCoursesCount value is not a number
                                ReturnValue = False
                            End If
                        Else
                            'NumberOfCoursesCount value equals nothing
                            ReturnValue = False
                        End If
                    Else
                        'NumberOfCoursesCount value is database null
                        ReturnValue = False
                    End If
                Else
                    ReturnValue = False
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetNumberOfCoursesAssignedAndCompletedForKnowledgeCentreUserID = ReturnValue

    End Function

    ''' <summary>
    ''' Same steps as the ASSIGNED count, but counts the user's distinct courses whose status code
    ''' is ARCHIVED.
    ''' </summary>
    Public Shared Function GetNumberOfCoursesAssignedAndArchivedForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedUserID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedUserID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedUserID <= 0) Then
            ReturnValue = 0

        Else


            ''check that we have a knowledge centre user with that user id
            If (IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' The four status counts each filter a single code. A course with rows under two
                ' codes, such as PROGRESS and ARCHIVED, is counted by both methods, so adding the
                ' four results can exceed the user's number of distinct courses.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(course_id)) AS [NumberOfCoursesCount]" & " FROM IT_LC3_COURSE_USER_JOIN" & " WHERE course_progress_status_code LIKE 'ARCHIVED'" & " AND user_id=" & ReceivedUserID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("NumberOfCoursesCount")) = False Then
                        If GetReader("NumberOfCoursesCount") <> Nothing Then
                            If IsNumeric(GetReader("NumberOfCoursesCount")) = True Then
                                If GetReader("NumberOfCoursesCount") > 0 Then
                                    ReturnValue = GetReader("NumberOfCoursesCount")
                                Else
                                    ReturnValue = False
                                End If
                            Else
                                'NumberOfCoursesCount value is not a number
                                ReturnValue = False
                            End If
                        Else
                            'NumberOfCoursesCount value equals nothing
                            ReturnValue = False
                        End If
                    Else
                        'NumberOfCoursesCount value is database null
                        ReturnValue = False
                    End If
                Else
                    ReturnValue = False
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetNumberOfCoursesAssignedAndArchivedForKnowledgeCentreUserID = ReturnValue

    End Function

    ''' <summary>
    ''' Counts distinct users in the organisation with no filter on live. After the same guard chain
    ''' and organisation check as the active and inactive counts, it returns 0 when either fails.
    ''' </summary>
    Public Shared Function GetTotalNumberOfUsersInKnowledgeCentreOrganisationID(ByVal ReceivedOrganisationID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedOrganisationID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedOrganisationID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedOrganisationID <= 0) Then
            ReturnValue = 0

        Else


            ''check if we have a knowledge centre organisation with that id
            If (IsThereAKnowledgeCentreOrganisationWithOrganisationID(ReceivedOrganisationID) = False) Then
                ReturnValue = 0

            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' With no live filter, this can exceed active plus inactive. For example, three
                ' users with live=1, two with live=0 and one with live NULL give a total of 6,
                ' while the other two methods return 3 and 2.
                Dim StringSQL As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount]" & " FROM IT_LC3_USER" & " WHERE organisation_id=" & ReceivedOrganisationID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("MatchingUsersCount")) = False Then
                        If GetReader("MatchingUsersCount") <> Nothing Then
                            If IsNumeric(GetReader("MatchingUsersCount")) = True Then
                                If GetReader("MatchingUsersCount") > 0 Then
                                    ' A positive count is returned as is. A zero count gives 0,
                                    ' which also means the organisation had no user rows at the
                                    ' time of the query.
                                    ReturnValue = GetReader("MatchingUsersCount")
                                Else
                                    ReturnValue = 0
                                End If
                            Else
                                'MatchingUsersCount value is not a number
                                ReturnValue = 0
                            End If
                        Else
                            'MatchingUsersCount value equals nothing
                            ReturnValue = 0
                        End If
                    Else
                        'MatchingUsersCount value is database null
                        ReturnValue = 0
                    End If
                Else
                    ReturnValue = 0
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If


        GetTotalNumberOfUsersInKnowledgeCentreOrganisationID = ReturnValue

    End Function

    ''' <summary>
    ''' Returns the module's title. It returns "" when the id fails the checks, when no module
    ''' matches, or when the stored title is NULL, Nothing or empty.
    ''' </summary>
    Public Shared Function GetModuleTitleForKnowledgeCentreModuleID(ByVal ReceivedModuleID As Integer) As String

        Dim ReturnValue As String = ""

        If (ReceivedModuleID = Nothing) Then
            ReturnValue = ""
        ElseIf (ReceivedModuleID = 0) Then
            ReturnValue = ""
        ElseIf (IsNumeric(ReceivedModuleID) = False) Then
            ReturnValue = ""
        ElseIf (ReceivedModuleID <= 0) Then
            ReturnValue = ""
        Else

            ' The module existence check runs first. When it returns False, no connection is
            ' opened here and "" is returned.
            If (IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = False) Then
                ReturnValue = ""
            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' TOP 1 returns the first matching row if more than one row shares the module_id.
                Dim StringSQL As String = "SELECT TOP 1 title FROM IT_LC3_MODULE WHERE module_id=" & ReceivedModuleID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                ' "HasRows = True = True" is evaluated as (HasRows = True) = True, which has the
                ' same truth value as HasRows alone.
                If GetReader.HasRows = True = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("title")) = False Then
                        ' The Object is compared with Nothing and "" using late-bound string
                        ' comparison. An empty title therefore gives the same "" as a missing or
                        ' NULL one.
                        If GetReader("title") <> Nothing Then
                            If GetReader("title") <> "" Then
                                ReturnValue = GetReader("title")
                            Else
                                ReturnValue = ""
                            End If
                        Else
                            'title value equals nothing
                            ReturnValue = ""
                        End If
                    Else
                        'title value is database null
                        ReturnValue = ""
                    End If

                Else
                    ReturnValue = ""
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetModuleTitleForKnowledgeCentreModuleID = ReturnValue

    End Function

    ''' <summary>
    ''' Same steps as the title lookup, but reads module_mode_code from IT_LC3_MODULE. It returns ""
    ''' in all the same cases.
    ''' </summary>
    Public Shared Function GetModuleModeCodeForKnowledgeCentreModuleID(ByVal ReceivedModuleID As Integer) As String

        Dim ReturnValue As String = ""

        If (ReceivedModuleID = Nothing) Then
            ReturnValue = ""
        ElseIf (ReceivedModuleID = 0) Then
            ReturnValue = ""
        ElseIf (IsNumeric(ReceivedModuleID) = False) Then
            ReturnValue = ""
        ElseIf (ReceivedModuleID <= 0) Then
            ReturnValue = ""
        Else

            If (IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = False) Then
                ReturnValue = ""
            Else

                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                Dim GetReader As OleDbDataReader
                Dim GetCommand As OleDbCommand

                ' The module id is joined into the SQL as digits after the positive check. TOP 1
                ' keeps only the first row if module_id repeats.
                Dim StringSQL As String = "SELECT TOP 1 module_mode_code" & " FROM IT_LC3_MODULE" & " WHERE module_id=" & ReceivedModuleID
                GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                GetReader = GetCommand.ExecuteReader()


                If GetReader.HasRows = True = True Then
                    GetReader.Read()

                    If IsDBNull(GetReader("module_mode_code")) = False Then
                        If GetReader("module_mode_code") <> Nothing Then
                            If GetReader("module_mode_code") <> "" Then
                                ' A non-empty code is returned unchanged, with no trimming or case
                                ' change, so callers comparing codes must allow for the stored
                                ' form.
                                ReturnValue = GetReader("module_mode_code")
                            Else
                                ReturnValue = ""
                            End If
                        Else
                            'module_mode_code value equals nothing
                            ReturnValue = ""
                        End If
                    Else
                        'module_mode_code value is database null
                        ReturnValue = ""
                    End If

                Else
                    ReturnValue = ""
                End If

                GetCommand.Dispose()
                GetReader.Close()
                KnowledgeCentreDatabaseAPIGlobalConnection.Close()

            End If

        End If

        GetModuleModeCodeForKnowledgeCentreModuleID = ReturnValue

    End Function

    ''' <summary>
    ''' Returns the module_id held on a course user result, but only when that result is of item
    ''' type module. Every other case returns 0, including a zero or negative id, an unknown result,
    ''' another item type, or a missing or non-positive module_id.
    ''' </summary>
    Public Shared Function GetModuleIDForCourseUserResultID(ByVal ReceivedCourseUserResultID As Integer) As Integer

        Dim ReturnValue As Integer = 0

        If (ReceivedCourseUserResultID = Nothing) Then
            ReturnValue = 0

        ElseIf (ReceivedCourseUserResultID = 0) Then
            ReturnValue = 0

        ElseIf (IsNumeric(ReceivedCourseUserResultID) = False) Then
            ReturnValue = 0

        ElseIf (ReceivedCourseUserResultID <= 0) Then
            ReturnValue = 0

        Else


            ''check that we have a course user result with that course user result id
            If (IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID) = False) Then
                ' When the course user result check returns False, no further lookup is made and 0
                ' is returned.
                ReturnValue = 0

            Else

                ''double-check it is for a MODULE
                If (GetItemTypeForCourseUserResultID(ReceivedCourseUserResultID).ToLower <> "module") Then
                    ' GetItemTypeForCourseUserResultID is compared after ToLower, so "Module" and
                    ' "MODULE" both pass, while a value such as "course" returns 0 here.
                    ReturnValue = 0

                Else


                    ' Reached only after two helper lookups on the same result id have passed.
                    ' This connection is opened only for the final module_id query.
                    Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                    Dim KnowledgeCentreDatabaseAPIGlobalConnection As New OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                    KnowledgeCentreDatabaseAPIGlobalConnection.Open()

                    Dim GetReader As OleDbDataReader
                    Dim GetCommand As OleDbCommand

                    ' The query filters on item_type LIKE 'MODULE' again. If the stored item_type
                    ' does not match that pattern when this runs, no row comes back and the method
                    ' returns 0.
                    Dim StringSQL As String = "SELECT TOP 1 module_id" & " FROM IT_LC3_COURSE_USER_RESULT" & " WHERE item_type LIKE 'MODULE'" & " AND course_user_result_id=" & ReceivedCourseUserResultID
                    GetCommand = New OleDbCommand(StringSQL, KnowledgeCentreDatabaseAPIGlobalConnection)
                    GetReader = GetCommand.ExecuteReader()


                    If GetReader.HasRows = True Then
                        GetReader.Read()

                        If IsDBNull(GetReader("module_id")) = False Then
                            If GetReader("module_id") <> Nothing Then
                                If IsNumeric(GetReader("module_id")) = True Then
                                    ' A stored module_id of 0 or below is treated as no module, so
                                    ' any positive return can be used as a module id.
                                    If GetReader("module_id") > 0 Then
                                        ReturnValue = GetReader("module_id")
                                    Else
                                        ReturnValue = 0
                                    End If
                                Else
                                    'module_id value is not a number
                                    ReturnValue = 0
                                End If
                            Else
                                'module_id value equals nothing
                                ReturnValue = 0
                            End If
                        Else
                            'module_id value is database null
                            ReturnValue = 0
                        End If
                    Else
                        ReturnValue = 0
                    End If

                    GetCommand.Dispose()
                    GetReader.Close()
                    KnowledgeCentreDatabaseAPIGlobalConnection.Close()

                End If

            End If

        End If

        ' The result is 0 unless every step above succeeded and found a positive module_id.
        GetModuleIDForCourseUserResultID = ReturnValue

    End Function
#End Region

End Class
