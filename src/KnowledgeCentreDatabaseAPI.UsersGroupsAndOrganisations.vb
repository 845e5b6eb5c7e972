' Read-only lookups against the IT_LC3 user, group, organisation, course, module and course-result
' tables, each returning one scalar: a string, a Boolean or an integer count. The functions start
' from an empty, False or zero result and return it at once when a numeric ID is not positive.
' Most then call a separate existence function for the target row, and only if it reports a match
' do they open their own OleDb connection from the shared connection string, read at most one row
' and close the reader and connection. Any NULL, empty or missing value collapses to that same
' default, so callers cannot tell "not found" from "blank". All functions are Shared and keep no
' state between calls, so they need no particular call order.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports System.Web.HttpUtility
Imports Microsoft.VisualBasic
Imports System.Math
Partial Public Class KnowledgeCentreDatabaseAPI
    ''' <summary>
    ''' Looks up one user's type code and returns it in upper case. It returns an empty string when
    ''' the ID is not positive, no such user exists, or the stored code is NULL or empty. The result
    ''' is set to empty before any check, so every Exit Function below returns that empty string.
    ''' </summary>
    Public Shared Function GetUserTypeCodeForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the user_type_code associated with a specific UserID in the database
        '---------------------------------------------------------------------------------------------------

        GetUserTypeCodeForKnowledgeCentreUserID = ""


        ' Only a positive ID reaches the database; zero or a negative value returns the empty
        ' default without opening a connection.
        If ReceivedUserID = 0 Then Exit Function
        If IsNumeric(ReceivedUserID) = False Then Exit Function
        If ReceivedUserID <= 0 Then Exit Function

        ' The existence check runs its own query first, so a successful lookup costs two round
        ' trips and an unknown ID never reaches the SELECT below.
        If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            ' Each call builds and opens its own connection from the shared connection string and
            ' closes it before returning; this code keeps no connection between calls.
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            ' Open must come before ExecuteReader below, which would throw on a closed connection;
            ' the same connection object is closed at the end of this branch.
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_USER table database
            Dim TheSelectionString As String
            ' The ID is an Integer, so the concatenated text is always a plain number such as
            ' user_id=42. TOP 1 limits the reader to one row even if the key appeared twice.
            TheSelectionString = "SELECT TOP 1 UPPER(user_type_code) AS [user_type_code] FROM IT_LC3_USER WHERE user_id=" & ReceivedUserID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)


            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            ' HasRows is false when no user row matches; Read is then never called and the empty
            ' default stands.
            If TheDatabaseReader.HasRows = True Then
                ' Read moves the reader onto its single row; Item has no current row to read until
                ' this call.
                TheDatabaseReader.Read()
                ' NULL is tested first so only a real value reaches the string comparisons below.
                If IsDBNull(TheDatabaseReader.Item("user_type_code")) = False Then
                    ' For a late-bound string, Nothing compares equal to an empty string, so this
                    ' test and the next both send an empty code to the empty result.
                    If TheDatabaseReader.Item("user_type_code") <> Nothing Then
                        If TheDatabaseReader.Item("user_type_code") <> "" Then
                            ' The SQL already applies UPPER, and ToUpper runs again on the value
                            ' read back, so a stored "admin" comes back as "ADMIN".
                            GetUserTypeCodeForKnowledgeCentreUserID = TheDatabaseReader.Item("user_type_code").ToUpper
                        Else
                            GetUserTypeCodeForKnowledgeCentreUserID = ""
                        End If
                    Else
                        GetUserTypeCodeForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetUserTypeCodeForKnowledgeCentreUserID = ""
                End If

            Else
                '---No matching records found
                GetUserTypeCodeForKnowledgeCentreUserID = ""
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            ' The reader is closed before the connection it reads from; the command was disposed
            ' just above.
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            ' An unknown user gives the same empty string as a user whose code is blank.
            GetUserTypeCodeForKnowledgeCentreUserID = ""
        End If


    End Function

    ''' <summary>
    ''' Returns True only when the user exists and the live column holds True or 1. A NULL, any
    ''' other value, an unknown user or a non-positive ID all give False.
    ''' </summary>
    Public Shared Function GetLiveStatusForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As Boolean
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the live status associated with a specific UserID in the database
        '---------------------------------------------------------------------------------------------------

        GetLiveStatusForKnowledgeCentreUserID = False


        ' Non-positive IDs return False before any database work.
        If ReceivedUserID = 0 Then Exit Function
        If IsNumeric(ReceivedUserID) = False Then Exit Function
        If ReceivedUserID <= 0 Then Exit Function

        ' User existence is confirmed by a separate query before the live column is read.
        If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_USER table database
            Dim TheSelectionString As String
            ' Only the live column is fetched, and TOP 1 keeps the read to a single row.
            TheSelectionString = "SELECT TOP 1 live FROM IT_LC3_USER WHERE user_id=" & ReceivedUserID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)


            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                ' A NULL live value is read as "not live" rather than raising an error.
                If IsDBNull(TheDatabaseReader.Item("live")) = False Then
                    ' Under VB's late-bound comparison, Nothing stands for the default of the
                    ' other operand's type, so a stored False or 0 compares equal to Nothing and
                    ' lands in the Else branch. That branch gives the same False result.
                    If TheDatabaseReader.Item("live") <> Nothing Then
                        ' Both forms are accepted so the test holds whether the provider returns
                        ' the column as a Boolean or as a number. For example, a bit column read
                        ' as True and an integer column holding 1 both count as live.
                        If ((TheDatabaseReader.Item("live") = True) Or (TheDatabaseReader.Item("live") = 1)) Then
                            GetLiveStatusForKnowledgeCentreUserID = True
                        Else
                            GetLiveStatusForKnowledgeCentreUserID = False
                        End If
                    Else
                        GetLiveStatusForKnowledgeCentreUserID = False
                    End If
                Else
                    GetLiveStatusForKnowledgeCentreUserID = False
                End If

            Else
                '---No matching records found
                GetLiveStatusForKnowledgeCentreUserID = False
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            ' An unknown user reads as not live, indistinguishable from a stored False.
            GetLiveStatusForKnowledgeCentreUserID = False
        End If


    End Function

    ''' <summary>
    ''' Returns True when the user and the group both exist and at least one IT_LC3_GROUP_USER_JOIN
    ''' row links them. The user is looked up first; the group ID is tested only inside that branch.
    ''' </summary>
    Public Shared Function IsUserID_A_AMemberOfGroupID_B(ByVal ReceivedUserID As Integer, ByVal ReceivedGroupID As Integer) As Boolean
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return confirmation if the user with a given user_id is a member of the group with a given group_id
        '---------------------------------------------------------------------------------------------------
        IsUserID_A_AMemberOfGroupID_B = False

        If ReceivedUserID = 0 Then Exit Function
        If IsNumeric(ReceivedUserID) = False Then Exit Function
        If ReceivedUserID <= 0 Then Exit Function

        '---First check in the database that such a UserID exists
        If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
            '---Now check the group to see if the user is in it
            If ReceivedGroupID = 0 Then Exit Function
            If IsNumeric(ReceivedGroupID) = False Then Exit Function
            ' A non-positive group ID exits here with False, after the user lookup has already
            ' run.
            If ReceivedGroupID <= 0 Then Exit Function

            '---Check in the database that such a GroupID exists
            If IsThereAKnowledgeCentreGroupWithGroupID(ReceivedGroupID) = True Then
                '--Connect to the database
                Dim TheConnectionString As String
                ' The join-table connection is opened only once both the user and the group are
                ' known to exist.
                TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
                TheDatabaseConnection.Open()
                '----Perform an SQL selection on the given IT_LC3_GROUP_USER_JOIN table database
                Dim TheSelectionString As String = "SELECT COUNT(*) AS [MatchingGroupUserJoinCount] FROM IT_LC3_GROUP_USER_JOIN WHERE group_id=" & ReceivedGroupID & " AND user_id=" & ReceivedUserID
                ' COUNT(*) yields one row even when nothing matches, so the result turns on the
                ' count value. Two duplicate join rows for the same pair give 2 and still mean
                ' True; no rows give 0 and False.
                Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
                Dim TheDatabaseReader As OleDbDataReader
                TheDatabaseReader = TheDatabaseCommand.ExecuteReader
                ' Because an aggregate returns a row even for no match, this Else is reached only
                ' if the reader comes back with no rows at all.
                If TheDatabaseReader.HasRows = True Then
                    TheDatabaseReader.Read()
                    If IsDBNull(TheDatabaseReader.Item("MatchingGroupUserJoinCount")) = False Then
                        ' A count of 0 compares equal to Nothing under late binding, so the
                        ' no-match case arrives at this Else with False, the same answer the > 0
                        ' test would give.
                        If TheDatabaseReader.Item("MatchingGroupUserJoinCount") <> Nothing Then
                            If IsNumeric(TheDatabaseReader.Item("MatchingGroupUserJoinCount")) = True Then
                                If TheDatabaseReader.Item("MatchingGroupUserJoinCount") > 0 Then
                                    IsUserID_A_AMemberOfGroupID_B = True
                                Else
                                    IsUserID_A_AMemberOfGroupID_B = False
                                End If
                            Else
                                IsUserID_A_AMemberOfGroupID_B = False
                            End If
                        Else
                            IsUserID_A_AMemberOfGroupID_B = False
                        End If
                    Else
                        IsUserID_A_AMemberOfGroupID_B = False
                    End If
                Else
                    '---No matching records found
                    IsUserID_A_AMemberOfGroupID_B = False
                End If
                '---Clean up resources
                TheDatabaseCommand.Dispose()
                TheDatabaseReader.Close()
                '---Clean up resources
                TheDatabaseConnection.Close()
            Else
                ' An unknown group gives False without opening the join-table connection.
                IsUserID_A_AMemberOfGroupID_B = False
            End If
        Else
            '---No user with that ID can be found
            IsUserID_A_AMemberOfGroupID_B = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Counts the distinct users joined to a group, so a user linked twice is counted once. For
    ''' group 5 with join rows for users 1, 1 and 2, the result is 2. It returns 0 for a
    ''' non-positive or unknown group ID and for a NULL or non-numeric count.
    ''' </summary>
    Public Shared Function GetTotalNumberOfUsersInKnowledgeCentreGroupID(ByVal ReceivedGroupID As Integer) As Integer
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the total number of users who are associated with a particular group_id entry
        'UPDATED - To ensure that only uniquely assigned users are counted
        '---------------------------------------------------------------------------------------------------
        GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0

        If ReceivedGroupID = 0 Then Exit Function
        If IsNumeric(ReceivedGroupID) = False Then Exit Function
        If ReceivedGroupID <= 0 Then Exit Function

        '---Check in the database that such a GroupID exists
        If IsThereAKnowledgeCentreGroupWithGroupID(ReceivedGroupID) = True Then
            'Begin connection
            '---Connect to the database
            Dim TheConnectionString As String
            ' The connection is opened only after the group is known to exist.
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()
            '----Perform an SQL selection on the given IT_LC3_GROUP_USER_JOIN table database
            Dim TheSelectionString As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount] FROM IT_LC3_GROUP_USER_JOIN WHERE group_id=" & ReceivedGroupID
            ' This count takes user_id values straight from the join table and does not look them
            ' up in IT_LC3_USER. The active and inactive counts below only count users found there
            ' with a matching live value.
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("MatchingUsersCount")) = False Then
                    If TheDatabaseReader.Item("MatchingUsersCount") <> Nothing Then
                        If IsNumeric(TheDatabaseReader.Item("MatchingUsersCount")) = True Then
                            If TheDatabaseReader.Item("MatchingUsersCount") > 0 Then
                                ' The count arrives as an Object and is converted to the Integer
                                ' result on assignment.
                                GetTotalNumberOfUsersInKnowledgeCentreGroupID = TheDatabaseReader.Item("MatchingUsersCount")
                            Else
                                GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
                            End If
                        Else
                            GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
                        End If
                    Else
                        GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
                    End If
                Else
                    GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
                End If
            Else
                '---No matching records found
                GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()
            '---Clean up resources
            TheDatabaseConnection.Close()
            ' End connection
        Else
            ' An unknown group returns 0, the same as an existing group with no members.
            GetTotalNumberOfUsersInKnowledgeCentreGroupID = 0
        End If
    End Function

    ''' <summary>
    ''' Gives the same distinct count as the total, but only for users whose IT_LC3_USER row has
    ''' live=1.
    ''' </summary>
    Public Shared Function GetNumberOfActiveUsersInKnowledgeCentreGroupID(ByVal ReceivedGroupID As Integer) As Integer
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the total number of ACTIVE users who are associated with a particular group_id entry
        'UPDATED - To ensure that only uniquely assigned users are counted
        '---------------------------------------------------------------------------------------------------
        GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0

        If ReceivedGroupID = 0 Then Exit Function
        If IsNumeric(ReceivedGroupID) = False Then Exit Function
        If ReceivedGroupID <= 0 Then Exit Function

        '---Check in the database that such a GroupID exists
        If IsThereAKnowledgeCentreGroupWithGroupID(ReceivedGroupID) = True Then
            'Begin connection
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()
            '----Perform an SQL selection on the given IT_LC3_GROUP_USER_JOIN table database
            Dim TheSelectionString As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount] FROM IT_LC3_GROUP_USER_JOIN WHERE group_id=" & ReceivedGroupID & " AND user_id IN (SELECT user_id FROM IT_LC3_USER WHERE live=1)"
            ' The IN subquery keeps only users whose live is exactly 1, and a user whose live is
            ' NULL matches neither this count nor the inactive one. So active plus inactive can be
            ' lower than the total: users 1 (live 1), 2 (live 0) and 3 (live NULL) in one group
            ' give total 3, active 1, inactive 1.
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("MatchingUsersCount")) = False Then
                    ' A zero count compares equal to Nothing here and falls to the Else branch,
                    ' which also returns 0.
                    If TheDatabaseReader.Item("MatchingUsersCount") <> Nothing Then
                        If IsNumeric(TheDatabaseReader.Item("MatchingUsersCount")) = True Then
                            If TheDatabaseReader.Item("MatchingUsersCount") > 0 Then
                                GetNumberOfActiveUsersInKnowledgeCentreGroupID = TheDatabaseReader.Item("MatchingUsersCount")
                            Else
                                GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
                            End If
                        Else
                            GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
                        End If
                    Else
                        GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
                    End If
                Else
                    GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
                End If
            Else
                '---No matching records found
                GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()
            '---Clean up resources
            TheDatabaseConnection.Close()
            ' End connection
        Else
            ' An unknown group returns 0, the same as a group whose members are all inactive.
            GetNumberOfActiveUsersInKnowledgeCentreGroupID = 0
        End If
    End Function
    ''' <summary>
    ''' Mirrors the active count with live=0: distinct users joined to the group whose user row is
    ''' explicitly marked not live.
    ''' </summary>
    Public Shared Function GetNumberOfInactiveUsersInKnowledgeCentreGroupID(ByVal ReceivedGroupID As Integer) As Integer
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the total number of INACTIVE users who are associated with a particular group_id entry
        'UPDATED - To ensure that only uniquely assigned users are counted
        '---------------------------------------------------------------------------------------------------
        GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0

        If ReceivedGroupID = 0 Then Exit Function
        If IsNumeric(ReceivedGroupID) = False Then Exit Function
        If ReceivedGroupID <= 0 Then Exit Function

        '---Check in the database that such a GroupID exists
        If IsThereAKnowledgeCentreGroupWithGroupID(ReceivedGroupID) = True Then
            'Begin connection
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()
            '----Perform an SQL selection on the given IT_LC3_GROUP_USER_JOIN table database
            Dim TheSelectionString As String = "SELECT COUNT(DISTINCT(user_id)) AS [MatchingUsersCount] FROM IT_LC3_GROUP_USER_JOIN WHERE group_id=" & ReceivedGroupID & " AND user_id IN (SELECT user_id FROM IT_LC3_USER WHERE live=0)"
            ' Users with a NULL live value fall outside live=0 as well, so this count is not
            ' simply the total minus the active count.
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("MatchingUsersCount")) = False Then
                    If TheDatabaseReader.Item("MatchingUsersCount") <> Nothing Then
                        If IsNumeric(TheDatabaseReader.Item("MatchingUsersCount")) = True Then
                            If TheDatabaseReader.Item("MatchingUsersCount") > 0 Then
                                GetNumberOfInactiveUsersInKnowledgeCentreGroupID = TheDatabaseReader.Item("MatchingUsersCount")
                            Else
                                GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
                            End If
                        Else
                            GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
                        End If
                    Else
                        GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
                    End If
                Else
                    GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
                End If
            Else
                '---No matching records found
                GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()
            '---Clean up resources
            TheDatabaseConnection.Close()
            ' End connection
        Else
            ' An unknown group returns 0 without querying the join table.
            GetNumberOfInactiveUsersInKnowledgeCentreGroupID = 0
        End If
    End Function

    ''' <summary>
    ''' Returns True when at least one IT_LC3_USER row's lower-cased email equals the normalised
    ''' input. It calls no separate existence function, since it is itself the existence test. Null,
    ''' empty or invalid addresses return False without touching the database.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreUserWithEmailAddress(ByVal ReceivedEmailAddress As String) As Boolean
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return confirmation if there are any users in the database with a matching email_address entry
        '---------------------------------------------------------------------------------------------------
        IsThereAKnowledgeCentreUserWithEmailAddress = False
        ' For a String, comparing with Nothing also matches an empty string, so this line and the
        ' next both stop on empty input.
        If ReceivedEmailAddress = Nothing Then Exit Function
        If ReceivedEmailAddress = "" Then Exit Function
        ' Only addresses that pass IsEmailAddressValid are looked up; a rejected one returns False
        ' as if no user had it.
        If IsEmailAddressValid(ReceivedEmailAddress) = False Then Exit Function


        'Connect to the database
        Dim TheConnectionString As String
        TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

        Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
        TheDatabaseConnection.Open()

        '----Perform an SQL selection on the given IT_LC3_USER table database
        Dim TheSelectionString As String = "SELECT COUNT(*) AS [MatchingEmailAddressCount] FROM IT_LC3_USER WHERE LOWER(email) = ?"
        ' OLE DB binds parameters by position to each ? placeholder, so the name given to
        ' AddWithValue plays no part in matching. Any placeholder added to the query needs a
        ' parameter added in the same order. The value is compared with "=", against the whole
        ' address.
        Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
        TheDatabaseCommand.Parameters.AddWithValue("@email", CompleteHTMLEncode(ReceivedEmailAddress).Trim.ToLower)
        Dim TheDatabaseReader As OleDbDataReader
        TheDatabaseReader = TheDatabaseCommand.ExecuteReader
        If TheDatabaseReader.HasRows = True Then
            '---Look for the record count
            TheDatabaseReader.Read()
            If IsDBNull(TheDatabaseReader.Item("MatchingEmailAddressCount")) = False Then
                If TheDatabaseReader.Item("MatchingEmailAddressCount") <> Nothing Then
                    If IsNumeric(TheDatabaseReader.Item("MatchingEmailAddressCount")) = True Then
                        ' Several rows with the same address still give True; the count only has
                        ' to be above zero.
                        If TheDatabaseReader.Item("MatchingEmailAddressCount") > 0 Then
                            IsThereAKnowledgeCentreUserWithEmailAddress = True
                        Else
                            IsThereAKnowledgeCentreUserWithEmailAddress = False
                        End If
                    Else
                        IsThereAKnowledgeCentreUserWithEmailAddress = False
                    End If
                Else
                    IsThereAKnowledgeCentreUserWithEmailAddress = False
                End If
            Else
                IsThereAKnowledgeCentreUserWithEmailAddress = False
            End If
        Else
            '---No matching records found
            IsThereAKnowledgeCentreUserWithEmailAddress = False
        End If
        '---Clean up resources
        TheDatabaseCommand.Dispose()
        TheDatabaseReader.Close()

        '---Clean up resources
        TheDatabaseConnection.Close()
    End Function

    ''' <summary>
    ''' Uses the same two-step pattern as the group check, against IT_LC3_COURSE_USER_JOIN. The user
    ''' must exist, then the course, and then any join row for the pair makes the result True.
    ''' </summary>
    Public Shared Function IsUserID_A_AssignedToCourseID_B(ByVal ReceivedUserID As Integer, ByVal ReceivedCourseID As Integer) As Boolean
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return confirmation if the user with a given user_id is assigned to the course with a given course_id
        '---------------------------------------------------------------------------------------------------
        IsUserID_A_AssignedToCourseID_B = False

        If ReceivedUserID = 0 Then Exit Function
        If IsNumeric(ReceivedUserID) = False Then Exit Function
        If ReceivedUserID <= 0 Then Exit Function

        '---First check in the database that such a UserID exists
        If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
            '---Now check the course to see if the user is in it
            If ReceivedCourseID = 0 Then Exit Function
            If IsNumeric(ReceivedCourseID) = False Then Exit Function
            ' A non-positive course ID is rejected only after the user query has run.
            If ReceivedCourseID <= 0 Then Exit Function

            '---Check in the database that such a CourseID exists
            If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                '--Connect to the database
                Dim TheConnectionString As String
                TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
                TheDatabaseConnection.Open()
                '----Perform an SQL selection on the given IT_LC3_COURSE_USER_JOIN table database
                Dim TheSelectionString As String = "SELECT COUNT(*) AS [MatchingCourseUserJoinCount] FROM IT_LC3_COURSE_USER_JOIN WHERE course_id=" & ReceivedCourseID & " AND user_id=" & ReceivedUserID
                ' Duplicate join rows for one user and course raise the count but still mean True;
                ' a count of 0 ends in False through the Nothing comparison below.
                Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
                Dim TheDatabaseReader As OleDbDataReader
                TheDatabaseReader = TheDatabaseCommand.ExecuteReader
                If TheDatabaseReader.HasRows = True Then
                    TheDatabaseReader.Read()
                    If IsDBNull(TheDatabaseReader.Item("MatchingCourseUserJoinCount")) = False Then
                        If TheDatabaseReader.Item("MatchingCourseUserJoinCount") <> Nothing Then
                            If IsNumeric(TheDatabaseReader.Item("MatchingCourseUserJoinCount")) = True Then
                                If TheDatabaseReader.Item("MatchingCourseUserJoinCount") > 0 Then
                                    IsUserID_A_AssignedToCourseID_B = True
                                Else
                                    IsUserID_A_AssignedToCourseID_B = False
                                End If
                            Else
                                IsUserID_A_AssignedToCourseID_B = False
                            End If
                        Else
                            IsUserID_A_AssignedToCourseID_B = False
                        End If
                    Else
                        IsUserID_A_AssignedToCourseID_B = False
                    End If
                Else
                    '---No matching records found
                    IsUserID_A_AssignedToCourseID_B = False
                End If
                '---Clean up resources
                TheDatabaseCommand.Dispose()
                TheDatabaseReader.Close()
                '---Clean up resources
                TheDatabaseConnection.Close()
            Else
                ' An unknown course gives False without opening the join-table connection.
                IsUserID_A_AssignedToCourseID_B = False
            End If
        Else
            '---No user with that ID can be found
            IsUserID_A_AssignedToCourseID_B = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Existence test for an organisation ID, called by GetNameForKnowledgeCentreOrganisationID
    ''' below before it reads the name. It runs no pre-check of its own, and any count above zero
    ''' means the organisation was found.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreOrganisationWithOrganisationID(ByVal ReceivedOrganisationID As Integer) As Boolean
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return confirmation if there are any organisations in the database with a matching organisation_id entry
        '---------------------------------------------------------------------------------------------------

        IsThereAKnowledgeCentreOrganisationWithOrganisationID = False

        If ReceivedOrganisationID = 0 Then Exit Function
        If IsNumeric(ReceivedOrganisationID) = False Then Exit Function
        If ReceivedOrganisationID <= 0 Then Exit Function

        '---Connect to the database
        Dim TheConnectionString As String
        TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
        Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
        TheDatabaseConnection.Open()

        '----Perform an SQL selection on the given IT_LC3_ORGANISATION table database
        Dim TheSelectionString As String = "SELECT COUNT(*) AS [MatchingOrganisationIDCount] FROM IT_LC3_ORGANISATION WHERE organisation_id=" & ReceivedOrganisationID
        ' COUNT(*) gives one row holding 0 when no organisation matches, which ends in False.
        Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)
        Dim TheDatabaseReader As OleDbDataReader
        TheDatabaseReader = TheDatabaseCommand.ExecuteReader
        If TheDatabaseReader.HasRows = True Then
            TheDatabaseReader.Read()
            If IsDBNull(TheDatabaseReader.Item("MatchingOrganisationIDCount")) = False Then
                If TheDatabaseReader.Item("MatchingOrganisationIDCount") <> Nothing Then
                    If IsNumeric(TheDatabaseReader.Item("MatchingOrganisationIDCount")) = True Then
                        ' Duplicate organisation rows with one ID still give True here, and the
                        ' name lookup then reads just one of them through TOP 1.
                        If TheDatabaseReader.Item("MatchingOrganisationIDCount") > 0 Then
                            IsThereAKnowledgeCentreOrganisationWithOrganisationID = True
                        Else
                            IsThereAKnowledgeCentreOrganisationWithOrganisationID = False
                        End If
                    Else
                        IsThereAKnowledgeCentreOrganisationWithOrganisationID = False
                    End If
                Else
                    IsThereAKnowledgeCentreOrganisationWithOrganisationID = False
                End If
            Else
                IsThereAKnowledgeCentreOrganisationWithOrganisationID = False
            End If
        Else
            '---No matching records found
            IsThereAKnowledgeCentreOrganisationWithOrganisationID = False
        End If
        '---Clean up resources
        TheDatabaseCommand.Dispose()
        TheDatabaseReader.Close()

        '---Clean up resources
        TheDatabaseConnection.Close()
    End Function

    ''' <summary>
    ''' Returns the organisation's name, or an empty string for a non-positive or unknown ID or a
    ''' NULL or empty name. A blank name and a missing organisation therefore look the same to
    ''' callers.
    ''' </summary>
    Public Shared Function GetNameForKnowledgeCentreOrganisationID(ByVal ReceivedOrganisationID As Integer) As String
        '---------------------------------------------------------------------------------------------------------
        'Purpose: To return the name associated with a particular organisation_id as stored in the database
        '---------------------------------------------------------------------------------------------------------

        GetNameForKnowledgeCentreOrganisationID = ""


        If ReceivedOrganisationID = 0 Then Exit Function
        If IsNumeric(ReceivedOrganisationID) = False Then Exit Function
        If ReceivedOrganisationID <= 0 Then Exit Function


        ' The existence function above opens and closes its own connection before this one is
        ' opened.
        If IsThereAKnowledgeCentreOrganisationWithOrganisationID(ReceivedOrganisationID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_ORGANISATION table database
            Dim TheSelectionString As String
            ' The brackets around name make the column an identifier in the SQL text.
            TheSelectionString = "SELECT TOP 1 [name] FROM IT_LC3_ORGANISATION WHERE organisation_id=" & ReceivedOrganisationID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)

            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                '---Get the matching name
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("name")) = False Then
                    If TheDatabaseReader.Item("name") <> Nothing Then
                        If TheDatabaseReader.Item("name") <> "" Then
                            ' The Object value is converted to the String result on assignment,
                            ' with no trimming.
                            GetNameForKnowledgeCentreOrganisationID = TheDatabaseReader.Item("name")
                        Else
                            GetNameForKnowledgeCentreOrganisationID = ""
                        End If
                    Else
                        GetNameForKnowledgeCentreOrganisationID = ""
                    End If
                Else
                    GetNameForKnowledgeCentreOrganisationID = ""
                End If
            Else
                '---No matching records found
                GetNameForKnowledgeCentreOrganisationID = ""
            End If

            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            ' An unknown organisation returns the empty default without a second query.
            GetNameForKnowledgeCentreOrganisationID = ""
        End If
    End Function

    ''' <summary>
    ''' Returns the seminar_usage_data text for one course-user result row exactly as stored; the
    ''' text is not parsed or checked here. NULL and empty both give an empty string.
    ''' </summary>
    Public Shared Function GetSeminarUsageDataForCourseUserResultID(ByVal ReceivedCourseUserResultID As Integer) As String
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the usage data as stored in a seminar record in the IT_LC3_COURSE_USER_RESULT table
        '---------------------------------------------------------------------------------------------------
        GetSeminarUsageDataForCourseUserResultID = ""


        If ReceivedCourseUserResultID = 0 Then Exit Function
        If IsNumeric(ReceivedCourseUserResultID) = False Then Exit Function
        If ReceivedCourseUserResultID <= 0 Then Exit Function

        ' IsThereACourseUserResultWithCourseUserResultID confirms the row before the data column
        ' is read.
        If IsThereACourseUserResultWithCourseUserResultID(ReceivedCourseUserResultID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_COURSE_USER_RESULT table database
            Dim TheSelectionString As String
            TheSelectionString = "SELECT TOP 1 seminar_usage_data FROM IT_LC3_COURSE_USER_RESULT WHERE course_user_result_id=" & ReceivedCourseUserResultID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)


            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                ' NULL data yields the empty default, the same as an unknown result ID.
                If IsDBNull(TheDatabaseReader.Item("seminar_usage_data")) = False Then
                    If TheDatabaseReader.Item("seminar_usage_data") <> Nothing Then
                        If TheDatabaseReader.Item("seminar_usage_data") <> "" Then
                            GetSeminarUsageDataForCourseUserResultID = TheDatabaseReader.Item("seminar_usage_data")
                        Else
                            GetSeminarUsageDataForCourseUserResultID = ""
                        End If
                    Else
                        GetSeminarUsageDataForCourseUserResultID = ""
                    End If
                Else
                    GetSeminarUsageDataForCourseUserResultID = ""
                End If

            Else
                '---No matching records found
                GetSeminarUsageDataForCourseUserResultID = ""
            End If
            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            ' An unknown result ID returns the empty default without opening this connection.
            GetSeminarUsageDataForCourseUserResultID = ""
        End If
    End Function

    ''' <summary>
    ''' Reads IT_LC3_COURSE.description for a course ID. It has the same shape as the organisation
    ''' name lookup, differing only in table, key column and existence function.
    ''' </summary>
    Public Shared Function GetDescriptionForKnowledgeCentreCourseID(ByVal ReceivedCourseID As Integer) As String
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the description associated with a particular course_id as stored in the database
        '---------------------------------------------------------------------------------------------------
        GetDescriptionForKnowledgeCentreCourseID = ""


        If ReceivedCourseID = 0 Then Exit Function
        If IsNumeric(ReceivedCourseID) = False Then Exit Function
        If ReceivedCourseID <= 0 Then Exit Function


        ' IsThereAKnowledgeCentreCourseWithCourseID guards the read, so an unknown course returns
        ' the empty default without a second query.
        If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_COURSE table database
            Dim TheSelectionString As String
            ' TOP 1 on the key column means at most one row reaches the reader.
            TheSelectionString = "SELECT TOP 1 description FROM IT_LC3_COURSE WHERE course_id=" & ReceivedCourseID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)

            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("description")) = False Then
                    If TheDatabaseReader.Item("description") <> Nothing Then
                        ' A description made only of spaces is not empty and is returned
                        ' unchanged, since nothing here trims it.
                        If TheDatabaseReader.Item("description") <> "" Then
                            GetDescriptionForKnowledgeCentreCourseID = TheDatabaseReader.Item("description")
                        Else
                            GetDescriptionForKnowledgeCentreCourseID = ""
                        End If
                    Else
                        GetDescriptionForKnowledgeCentreCourseID = ""
                    End If
                Else
                    GetDescriptionForKnowledgeCentreCourseID = ""
                End If
            Else
                '---No matching records found
                GetDescriptionForKnowledgeCentreCourseID = ""
            End If

            '---Clean up resources
            TheDatabaseCommand.Dispose()
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            GetDescriptionForKnowledgeCentreCourseID = ""
        End If
    End Function

    ''' <summary>
    ''' Reads IT_LC3_MODULE.description for a module ID. It returns an empty string for a
    ''' non-positive or unknown ID and for NULL or empty text.
    ''' </summary>
    Public Shared Function GetDescriptionForKnowledgeCentreModuleID(ByVal ReceivedModuleID As Integer) As String
        '---------------------------------------------------------------------------------------------------
        'Purpose: To return the description associated with a particular module_id as stored in the database
        '---------------------------------------------------------------------------------------------------
        GetDescriptionForKnowledgeCentreModuleID = ""


        If ReceivedModuleID = 0 Then Exit Function
        If IsNumeric(ReceivedModuleID) = False Then Exit Function
        If ReceivedModuleID <= 0 Then Exit Function


        ' Module existence is checked by its own function before this connection opens.
        If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
            '---Connect to the database
            Dim TheConnectionString As String
            TheConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

            Dim TheDatabaseConnection As New OleDbConnection(TheConnectionString)
            TheDatabaseConnection.Open()

            '----Perform an SQL selection on the given IT_LC3_MODULE table database
            Dim TheSelectionString As String
            TheSelectionString = "SELECT TOP 1 description FROM IT_LC3_MODULE WHERE module_id=" & ReceivedModuleID
            Dim TheDatabaseCommand As New OleDbCommand(TheSelectionString, TheDatabaseConnection)

            Dim TheDatabaseReader As OleDbDataReader
            TheDatabaseReader = TheDatabaseCommand.ExecuteReader
            If TheDatabaseReader.HasRows = True Then
                TheDatabaseReader.Read()
                If IsDBNull(TheDatabaseReader.Item("description")) = False Then
                    If TheDatabaseReader.Item("description") <> Nothing Then
                        ' Non-empty text is returned exactly as stored, with no trimming or change
                        ' of case.
                        If TheDatabaseReader.Item("description") <> "" Then
                            GetDescriptionForKnowledgeCentreModuleID = TheDatabaseReader.Item("description")
                        Else
                            GetDescriptionForKnowledgeCentreModuleID = ""
                        End If
                    Else
                        GetDescriptionForKnowledgeCentreModuleID = ""
                    End If
                Else
                    GetDescriptionForKnowledgeCentreModuleID = ""
                End If
            Else
                '---No matching records found
                GetDescriptionForKnowledgeCentreModuleID = ""
            End If

            '---Clean up resources
            TheDatabaseCommand.Dispose()
            ' Clean-up follows the other lookups: command disposed, then reader closed, then
            ' connection closed.
            TheDatabaseReader.Close()

            '---Clean up resources
            TheDatabaseConnection.Close()
        Else
            GetDescriptionForKnowledgeCentreModuleID = ""
        End If
    End Function

End Class
