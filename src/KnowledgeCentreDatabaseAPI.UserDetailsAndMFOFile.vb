Imports System
Imports System.IO
Imports System.ServiceProcess
Imports System.DirectoryServices
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Reflection
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Web


Partial Public Class KnowledgeCentreDatabaseAPI


#Region "IT_LC3_USER"


    ''' <summary>
    ''' Returns the last_name of the user, or "" when the ID is not positive, when no user has that
    ''' ID, or when the stored value is NULL or empty. Callers cannot tell an unknown user from a
    ''' blank surname, since both give "".
    ''' </summary>
    Public Shared Function GetSurnameForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        ' Starting empty means every early exit returns "", so no path can return Nothing.
        GetSurnameForKnowledgeCentreUserID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received User ID looks valid then proceed
        If ReceivedUserID = Nothing = False Then
            ' An Integer always passes IsNumeric, and the comparison with Nothing above rejects 0,
            ' since Nothing is 0 for an Integer. With the next test, only IDs of 1 or more reach
            ' the database.
            If IsNumeric(ReceivedUserID) = True Then
                If ReceivedUserID > 0 = True Then
                    'Check that the received User ID actually exists on the system
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' The connection is opened only after the existence check has passed, so
                        ' unknown IDs never open it here.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 last_name " & _
                                                             "FROM IT_LC3_USER " & _
                                                             "WHERE user_id=" & ReceivedUserID
                        ' ReceivedUserID is an Integer already checked to be above zero, so only
                        ' digits are added to the query text.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("last_name")) = False Then
                                ' A value of all spaces passes this and the next check and is
                                ' returned as stored.
                                If ReturnedDataReader("last_name") <> Nothing Then
                                    If ReturnedDataReader("last_name") <> "" Then
                                        GetSurnameForKnowledgeCentreUserID = ReturnedDataReader("last_name")
                                    Else
                                        GetSurnameForKnowledgeCentreUserID = ""
                                    End If
                                Else
                                    GetSurnameForKnowledgeCentreUserID = ""
                                End If
                            Else
                                GetSurnameForKnowledgeCentreUserID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching User ID in the database, so safety clauses
                            GetSurnameForKnowledgeCentreUserID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ' The connection is local to this call and is closed here, so nothing
                        ' stays open between calls.
                        ReturnedDataReader.Close()
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An ID that is positive but not on the system gives the same "" as a user
                        ' with no surname.
                        GetSurnameForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetSurnameForKnowledgeCentreUserID = ""
                End If
            Else
                GetSurnameForKnowledgeCentreUserID = ""
            End If
        Else
            GetSurnameForKnowledgeCentreUserID = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the email of the user, or "" for a non-positive ID, an unknown user, or a NULL or
    ''' empty value. It follows the same steps as the surname lookup.
    ''' </summary>
    Public Shared Function GetEmailAddressForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        GetEmailAddressForKnowledgeCentreUserID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received User ID looks valid then proceed
        If ReceivedUserID = Nothing = False Then
            ' Only IDs of 1 or more get past these checks; 0 is stopped by the comparison with
            ' Nothing above.
            If IsNumeric(ReceivedUserID) = True Then
                If ReceivedUserID > 0 = True Then
                    'Check that the received User ID actually exists on the system
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only once the user is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 email " & _
                                                             "FROM IT_LC3_USER " & _
                                                             "WHERE user_id=" & ReceivedUserID
                        ' The ID is an Integer above zero, so only digits join the query text.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("email")) = False Then
                                ' An all-space email passes these checks and is returned
                                ' unchanged.
                                If ReturnedDataReader("email") <> Nothing Then
                                    If ReturnedDataReader("email") <> "" Then
                                        GetEmailAddressForKnowledgeCentreUserID = ReturnedDataReader("email")
                                    Else
                                        GetEmailAddressForKnowledgeCentreUserID = ""
                                    End If
                                Else
                                    GetEmailAddressForKnowledgeCentreUserID = ""
                                End If
                            Else
                                GetEmailAddressForKnowledgeCentreUserID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching User ID in the database, so safety clauses
                            GetEmailAddressForKnowledgeCentreUserID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' Closing here means the connection does not outlive the call.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown user and a blank email both give "".
                        GetEmailAddressForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetEmailAddressForKnowledgeCentreUserID = ""
                End If
            Else
                GetEmailAddressForKnowledgeCentreUserID = ""
            End If
        Else
            GetEmailAddressForKnowledgeCentreUserID = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the stored password value of the user as text, or "" for a non-positive ID, an
    ''' unknown user, or a NULL or empty value.
    ''' </summary>
    Public Shared Function GetPasswordForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        GetPasswordForKnowledgeCentreUserID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received User ID looks valid then proceed
        If ReceivedUserID = Nothing = False Then
            ' Only IDs of 1 or more reach the database.
            If IsNumeric(ReceivedUserID) = True Then
                If ReceivedUserID > 0 = True Then
                    'Check that the received User ID actually exists on the system
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the user is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 [password] " & _
                                                             "FROM IT_LC3_USER " & _
                                                             "WHERE user_id=" & ReceivedUserID
                        ' The column name is in brackets so that "password" is read as a column
                        ' and not as a keyword. The ID adds only digits.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("password")) = False Then
                                ' The reader is indexed by the plain column name; the brackets
                                ' belong only in the query text.
                                If ReturnedDataReader("password") <> Nothing Then
                                    If ReturnedDataReader("password") <> "" Then
                                        GetPasswordForKnowledgeCentreUserID = ReturnedDataReader("password")
                                    Else
                                        GetPasswordForKnowledgeCentreUserID = ""
                                    End If
                                Else
                                    GetPasswordForKnowledgeCentreUserID = ""
                                End If
                            Else
                                GetPasswordForKnowledgeCentreUserID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching User ID in the database, so safety clauses
                            GetPasswordForKnowledgeCentreUserID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning, so it is not held between
                        ' calls.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown user and an empty password both give "".
                        GetPasswordForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetPasswordForKnowledgeCentreUserID = ""
                End If
            Else
                GetPasswordForKnowledgeCentreUserID = ""
            End If
        Else
            GetPasswordForKnowledgeCentreUserID = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the login of the user, or "" for a non-positive ID, an unknown user, or a NULL or
    ''' empty value.
    ''' </summary>
    Public Shared Function GetLoginForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        GetLoginForKnowledgeCentreUserID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received User ID looks valid then proceed
        If ReceivedUserID = Nothing = False Then
            ' Only IDs of 1 or more reach the database.
            If IsNumeric(ReceivedUserID) = True Then
                If ReceivedUserID > 0 = True Then
                    'Check that the received User ID actually exists on the system
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the user is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 [login] " & _
                                                             "FROM IT_LC3_USER " & _
                                                             "WHERE user_id=" & ReceivedUserID
                        ' "login" is bracketed in the query so that it is read as a column name.
                        ' The ID adds only digits.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("login")) = False Then
                                ' An all-space login passes these checks and is returned as
                                ' stored.
                                If ReturnedDataReader("login") <> Nothing Then
                                    If ReturnedDataReader("login") <> "" Then
                                        GetLoginForKnowledgeCentreUserID = ReturnedDataReader("login")
                                    Else
                                        GetLoginForKnowledgeCentreUserID = ""
                                    End If
                                Else
                                    GetLoginForKnowledgeCentreUserID = ""
                                End If
                            Else
                                GetLoginForKnowledgeCentreUserID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching User ID in the database, so safety clauses
                            GetLoginForKnowledgeCentreUserID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown user and an empty login both give "".
                        GetLoginForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetLoginForKnowledgeCentreUserID = ""
                End If
            Else
                GetLoginForKnowledgeCentreUserID = ""
            End If
        Else
            GetLoginForKnowledgeCentreUserID = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the emp_id of the user as a String, or "" for a non-positive ID, an unknown user, or
    ''' a NULL or empty value.
    ''' </summary>
    Public Shared Function GetEmpIDForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        GetEmpIDForKnowledgeCentreUserID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received User ID looks valid then proceed
        If ReceivedUserID = Nothing = False Then
            ' Only IDs of 1 or more reach the database.
            If IsNumeric(ReceivedUserID) = True Then
                If ReceivedUserID > 0 = True Then
                    'Check that the received User ID actually exists on the system
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the user is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 emp_id " & _
                                                             "FROM IT_LC3_USER " & _
                                                             "WHERE user_id=" & ReceivedUserID
                        ' The ID adds only digits to the query text.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("emp_id")) = False Then
                                If ReturnedDataReader("emp_id") <> Nothing Then
                                    If ReturnedDataReader("emp_id") <> "" Then
                                        ' The value is converted to String on return, whatever the
                                        ' column type.
                                        GetEmpIDForKnowledgeCentreUserID = ReturnedDataReader("emp_id")
                                    Else
                                        GetEmpIDForKnowledgeCentreUserID = ""
                                    End If
                                Else
                                    GetEmpIDForKnowledgeCentreUserID = ""
                                End If
                            Else
                                GetEmpIDForKnowledgeCentreUserID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching User ID in the database, so safety clauses
                            GetEmpIDForKnowledgeCentreUserID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown user and a missing emp_id both give "".
                        GetEmpIDForKnowledgeCentreUserID = ""
                    End If
                Else
                    GetEmpIDForKnowledgeCentreUserID = ""
                End If
            Else
                GetEmpIDForKnowledgeCentreUserID = ""
            End If
        Else
            GetEmpIDForKnowledgeCentreUserID = ""
        End If

    End Function
#End Region

#Region "IT_LC3_COURSE"


    ''' <summary>
    ''' Returns the title of the course, or "" for a non-positive ID, an unknown course, or a NULL
    ''' or empty value. Callers cannot tell an unknown course from an untitled one.
    ''' </summary>
    Public Shared Function GetTitleForKnowledgeCentreCourseID(ByVal ReceivedCourseID As Integer) As String

        GetTitleForKnowledgeCentreCourseID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received Course ID looks valid then proceed
        If ReceivedCourseID = Nothing = False Then
            ' Only course IDs of 1 or more reach the database; 0 is stopped by the comparison with
            ' Nothing above.
            If IsNumeric(ReceivedCourseID) = True Then
                If ReceivedCourseID > 0 = True Then
                    'Check that the received Course ID actually exists on the system
                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the course is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 title " & _
                                                             "FROM IT_LC3_COURSE " & _
                                                             "WHERE course_id=" & ReceivedCourseID
                        ' The ID is an Integer above zero, so only digits join the query text.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("title")) = False Then
                                ' An all-space title passes these checks and is returned as
                                ' stored.
                                If ReturnedDataReader("title") <> Nothing Then
                                    If ReturnedDataReader("title") <> "" Then
                                        GetTitleForKnowledgeCentreCourseID = ReturnedDataReader("title")
                                    Else
                                        GetTitleForKnowledgeCentreCourseID = ""
                                    End If
                                Else
                                    GetTitleForKnowledgeCentreCourseID = ""
                                End If
                            Else
                                GetTitleForKnowledgeCentreCourseID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching Course ID in the database, so safety clauses
                            GetTitleForKnowledgeCentreCourseID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown course and an empty title both give "".
                        GetTitleForKnowledgeCentreCourseID = ""
                    End If
                Else
                    GetTitleForKnowledgeCentreCourseID = ""
                End If
            Else
                GetTitleForKnowledgeCentreCourseID = ""
            End If
        Else
            GetTitleForKnowledgeCentreCourseID = ""
        End If

    End Function
#End Region

#Region "IT_LC3_COURSE_USER_JOIN"


    ''' <summary>
    ''' Returns the user_id recorded on a course/user join row, or 0 when there is none. 0 can never
    ''' be a real answer, because only stored IDs above 0 are returned.
    ''' </summary>
    Public Shared Function GetUserIDForCourseUserJoinID(ByVal ReceivedCourseUserJoinID As Integer) As Integer

        ' Starting at 0 means every early exit returns 0.
        GetUserIDForCourseUserJoinID = 0

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received Course User Join ID looks valid then proceed
        If ReceivedCourseUserJoinID = Nothing = False Then
            ' Only join IDs of 1 or more reach the database.
            If IsNumeric(ReceivedCourseUserJoinID) = True Then
                If ReceivedCourseUserJoinID > 0 = True Then
                    'Check that the received Course User Join ID actually exists on the system
                    If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the join row is known to exist.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 user_id " & _
                                                             "FROM IT_LC3_COURSE_USER_JOIN " & _
                                                             "WHERE course_user_join_id=" & ReceivedCourseUserJoinID
                        ' The ID adds only digits to the query text.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("user_id")) = False Then
                                If ReturnedDataReader("user_id") <> Nothing Then
                                    If IsNumeric(ReturnedDataReader("user_id")) = True Then
                                        ' A stored user_id of 0 or less is reported as 0, the same
                                        ' as a missing row.
                                        If ReturnedDataReader("user_id") > 0 Then
                                            GetUserIDForCourseUserJoinID = ReturnedDataReader("user_id")
                                        Else
                                            GetUserIDForCourseUserJoinID = 0
                                        End If
                                    Else
                                        GetUserIDForCourseUserJoinID = 0
                                    End If
                                Else
                                    GetUserIDForCourseUserJoinID = 0
                                End If
                            Else
                                GetUserIDForCourseUserJoinID = 0
                            End If

                        Else
                            'If no rows were returned then there was no matching Course User Join ID in the database, so safety clauses
                            GetUserIDForCourseUserJoinID = 0
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown join ID gives 0, the same as a join with no usable user.
                        GetUserIDForCourseUserJoinID = 0
                    End If
                Else
                    GetUserIDForCourseUserJoinID = 0
                End If
            Else
                GetUserIDForCourseUserJoinID = 0
            End If
        Else
            GetUserIDForCourseUserJoinID = 0
        End If

    End Function
#End Region

#Region "MFO File"


    ''' <summary>
    ''' Builds the settings file text for a module as CRLF-separated "Key=Value" lines under a
    ''' [Module] header. Any input that fails a check gives "" rather than a partial file, so
    ''' callers should treat "" as failure.
    ''' </summary>
    Public Shared Function GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E(ByVal ReceivedSCOTitle As String, ByVal ReceivedMasteryScore As Integer, ByVal ReceivedModuleWidth As Integer, ByVal ReceivedModuleHeight As Integer, ByVal ReceivedCustomSCOIDString As String) As String

        ' Starting empty means every rejected path below returns "" even where the Else branch
        ' only repeats it.
        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""

        'Check the received title
        If ReceivedSCOTitle <> Nothing Then
            If ReceivedSCOTitle <> "" Then
                'Check the received mastery score (-1 means no mastery score)
                If IsDBNull(ReceivedMasteryScore) = False Then
                    ' An Integer is never DBNull and always passes IsNumeric, so the rule that
                    ' actually applies to the mastery score is ">= -1". Values above 100 are still
                    ' accepted here and are handled when the file is built.
                    If IsNumeric(ReceivedMasteryScore) = True Then
                        If ReceivedMasteryScore >= -1 Then
                            ' The text of an Integer never contains ".", so this test only passes
                            ' whole numbers through, which an Integer always is.
                            If ReceivedMasteryScore.ToString.IndexOf(".") = -1 Then
                                'Check the received module width
                                If ReceivedModuleWidth = Nothing = False Then
                                    ' The comparison with Nothing just above rejects 0, because
                                    ' Nothing is 0 for an Integer. Together with the next test,
                                    ' the width must be 1 or more. The same applies to the height
                                    ' below.
                                    If IsNumeric(ReceivedModuleWidth) = True Then
                                        If ReceivedModuleWidth > 0 Then
                                            If ReceivedModuleWidth.ToString.IndexOf(".") = -1 Then
                                                'Check the received module height
                                                If ReceivedModuleHeight = Nothing = False Then
                                                    If IsNumeric(ReceivedModuleHeight) = True Then
                                                        If ReceivedModuleHeight > 0 Then
                                                            If ReceivedModuleHeight.ToString.IndexOf(".") = -1 Then
                                                                ' A Nothing module ID rejects the whole call. An
                                                                ' empty string means "build one from the title".
                                                                If ReceivedCustomSCOIDString IsNot Nothing Then

                                                                    ReceivedCustomSCOIDString = GetModuleIDForSCOTitle_A_AndCustomModuleID_B(ReceivedSCOTitle, ReceivedCustomSCOIDString)
                                                                    Dim ModuleIDIsValid As Boolean = (ReceivedCustomSCOIDString <> "")

                                                                    'Build the MFO file contents
                                                                    If ModuleIDIsValid = True Then
                                                                        ' Lines are joined with vbCrLf before each new key,
                                                                        ' so the text has no trailing line break after the
                                                                        ' last key.
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= "[Module]"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "MFOVersion=2"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "ModuleID=" & ReceivedCustomSCOIDString
                                                                        ' The title is written exactly as received,
                                                                        ' including the punctuation and spaces that were
                                                                        ' stripped from the ID.
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "Title=" & ReceivedSCOTitle
                                                                        ' Only scores 0 to 100 switch on scoring. For
                                                                        ' example, 80 gives RunMode=2 and Passmark=80, while
                                                                        ' -1 (no mastery score) or 150 both give RunMode=0
                                                                        ' and Passmark=0.
                                                                        If ReceivedMasteryScore >= 0 And ReceivedMasteryScore <= 100 Then
                                                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "RunMode=2"
                                                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "Passmark=" & ReceivedMasteryScore.ToString
                                                                        Else
                                                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "RunMode=0"
                                                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "Passmark=0"
                                                                        End If
                                                                        ' These keys are written with the same fixed values
                                                                        ' for every module; only ModuleID, Title, the pass
                                                                        ' mark and the page size vary.
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "ScoreDetail=0"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "QuestionsReq=0"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "DateFormat=YYYY-MM-DD HH:NN:SS"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "ScoreRevision=B"
                                                                        ' Width and height are written as the whole numbers
                                                                        ' received, already known to be 1 or more.
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "PageWidth=" & ReceivedModuleWidth.ToString
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "PageHeight=" & ReceivedModuleHeight.ToString
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "SectionCount=0"
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E &= vbCrLf & "ExportTarget=SCORM"
                                                                    Else
                                                                        ' An ID that failed the character check gives an
                                                                        ' empty result rather than a file with a bad
                                                                        ' ModuleID line.
                                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                                    End If
                                                                Else
                                                                    GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                                End If
                                                            Else
                                                                GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                            End If
                                                        Else
                                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                        End If
                                                    Else
                                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                    End If
                                                Else
                                                    GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                                End If
                                            Else
                                                GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                            End If
                                        Else
                                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                        End If
                                    Else
                                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                    End If
                                Else
                                    GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                                End If
                            Else
                                GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                            End If
                        Else
                            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                        End If
                    Else
                        GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                    End If
                Else
                    GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
                End If
            Else
                GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
            End If
        Else
            GetCompleteSeminarAuthorMFOFileStringForSCOTitle_A_AndMasteryScore_B_AndModuleWidth_C_AndModuleHeight_D_AndCustomModuleID_E = ""
        End If

    End Function


    ''' <summary>
    ''' Returns the module ID for a SCO: the custom ID as given, or, when it is "", one built from the
    ''' title. Gives "" when the ID fails the length or character checks. The MFO and manifest
    ''' builders share it so that both files carry the same ID.
    ''' </summary>
    Private Shared Function GetModuleIDForSCOTitle_A_AndCustomModuleID_B(ByVal ReceivedSCOTitle As String, ByVal ReceivedCustomSCOIDString As String) As String

        'If no custom module ID was given then build one from the title
        If ReceivedCustomSCOIDString = "" Then
            ' A title-based ID is the title with the listed
            ' punctuation and all spaces removed. For example,
            ' "Fire Safety (Part 2)" becomes "FireSafetyPart2".
            ' Only this path strips characters; a custom ID
            ' given by the caller is checked as it stands.
            ReceivedCustomSCOIDString = ReceivedSCOTitle
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "`", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "¬", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "!", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, """", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "£", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "$", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "%", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "^", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "&", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "*", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "(", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ")", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "-", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "=", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "_", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "+", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "[", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "]", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "{", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "}", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ";", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ":", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "'", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "@", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "#", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "~", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ",", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "<", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ".", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, ">", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "/", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "?", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "\", "")
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, "|", "")
            ' Characters not in this list, such as tabs or
            ' accented letters, stay in the ID. The character
            ' checks below then decide whether the whole ID is
            ' accepted.
            ReceivedCustomSCOIDString = Replace(ReceivedCustomSCOIDString, " ", "")
            'If nothing is left of the title then use the current ticks instead
            If ReceivedCustomSCOIDString = "" Then
                ' If the title was nothing but stripped characters,
                ' the ID falls back to the tick count of the current
                ' time. That is a string of digits of at most 19
                ' characters, so it always fits the 30-character
                ' limit, and two calls made at different moments get
                ' different IDs.
                ReceivedCustomSCOIDString = Now.Ticks.ToString
            End If
        End If

        ' Starts as valid and is only ever switched to False
        ' by a failing character.
        Dim ModuleIDIsValid As Boolean = True

        'The module ID can be no longer than 30 characters
        If ReceivedCustomSCOIDString.Length > 30 Then
            ' Truncation happens before the character check, so
            ' characters beyond position 30 are never examined.
            ' Two titles that share their first 30 stripped
            ' characters give the same module ID.
            ReceivedCustomSCOIDString = ReceivedCustomSCOIDString.Substring(0, 30)
        End If

        'Check that every character of the module ID is alphanumeric
        Dim CharacterIndex As Integer
        If ReceivedCustomSCOIDString.Length <= 30 Then
            CharacterIndex = 0
            For CharacterIndex = 0 To ReceivedCustomSCOIDString.Length - 1
                ' One character that is neither alphabetic nor
                ' numeric rejects the whole ID, and the function
                ' then returns "". A custom ID such as "My_Module"
                ' is rejected this way, because custom IDs are not
                ' stripped.
                If Not (IsCharacterAnAlphaCharacter(ReceivedCustomSCOIDString.Substring(CharacterIndex, 1)) Or IsCharacterANumericCharacter(ReceivedCustomSCOIDString.Substring(CharacterIndex, 1))) Then
                    ModuleIDIsValid = False
                End If
            Next
        Else
            ModuleIDIsValid = False
        End If

        If ModuleIDIsValid = True Then
            Return ReceivedCustomSCOIDString
        Else
            Return ""
        End If
    End Function
#End Region

#Region "IT_LC3_GROUP"


    ''' <summary>
    ''' Tells whether at least one group row has this ID. It is the existence check that the group
    ''' name lookup relies on, so it does not call any other check first.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreGroupWithGroupID(ByVal ReceivedGroupID As Integer) As Boolean

        ' Starting False means every early exit reports "no such group".
        IsThereAKnowledgeCentreGroupWithGroupID = False

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received Group ID looks valid then proceed
        If ReceivedGroupID = Nothing = False Then
            ' Only group IDs of 1 or more are looked up; 0 and negatives report False without
            ' touching the database.
            If IsNumeric(ReceivedGroupID) = True Then
                If ReceivedGroupID > 0 = True Then


                    'Build the global database connection string to be used
                    DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                    'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                    KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                    ' This check opens its own connection, so a name lookup that calls it opens
                    ' two connections in turn.
                    KnowledgeCentreDatabaseConnection.Open()

                    'Build the command text to be executed
                    KnowledgeCentreDatabaseCommandText = "SELECT COUNT(*) AS [MatchingGroupIDCount] " & _
                                                         "FROM IT_LC3_GROUP " & _
                                                         "WHERE group_id=" & ReceivedGroupID
                    ' COUNT(*) always returns exactly one row, holding 0 when nothing matches, so
                    ' the answer comes from the count and not from whether a row exists.
                    KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                    'Create the data reader object and execute the command text using the data reader
                    ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                    'If the data reader has any rows of information then read the first one
                    If ReturnedDataReader.HasRows = True Then

                        'Read the first row of data
                        ReturnedDataReader.Read()

                        'Check we can use the data returned by the database query
                        If IsDBNull(ReturnedDataReader("MatchingGroupIDCount")) = False Then
                            If ReturnedDataReader("MatchingGroupIDCount") <> Nothing Then
                                If IsNumeric(ReturnedDataReader("MatchingGroupIDCount")) = True Then
                                    ' Any count above 0 means the group exists, so duplicate
                                    ' group_id rows still give True.
                                    If ReturnedDataReader("MatchingGroupIDCount") > 0 Then
                                        IsThereAKnowledgeCentreGroupWithGroupID = True
                                    Else
                                        IsThereAKnowledgeCentreGroupWithGroupID = False
                                    End If
                                Else
                                    IsThereAKnowledgeCentreGroupWithGroupID = False
                                End If
                            Else
                                IsThereAKnowledgeCentreGroupWithGroupID = False
                            End If
                        Else
                            IsThereAKnowledgeCentreGroupWithGroupID = False
                        End If

                    Else
                        'If no rows were returned then safety clauses
                        IsThereAKnowledgeCentreGroupWithGroupID = False
                    End If
                    'Carry out cleanup procedures
                    KnowledgeCentreDatabaseCommand.Dispose()
                    ReturnedDataReader.Close()
                    ' The connection is closed before returning.
                    KnowledgeCentreDatabaseConnection.Close()
                Else
                    IsThereAKnowledgeCentreGroupWithGroupID = False
                End If
            Else
                IsThereAKnowledgeCentreGroupWithGroupID = False
            End If
        Else
            IsThereAKnowledgeCentreGroupWithGroupID = False
        End If

    End Function

    ''' <summary>
    ''' Returns the name of the group, or "" for a non-positive ID, an unknown group, or a NULL or
    ''' empty value.
    ''' </summary>
    Public Shared Function GetNameForKnowledgeCentreGroupID(ByVal ReceivedGroupID As Integer) As String

        GetNameForKnowledgeCentreGroupID = ""

        Dim DatabaseConnectionString As String
        Dim KnowledgeCentreDatabaseConnection As OleDbConnection
        Dim KnowledgeCentreDatabaseCommandText As String
        Dim KnowledgeCentreDatabaseCommand As OleDbCommand
        Dim ReturnedDataReader As OleDbDataReader

        'If our received Group ID looks valid then proceed
        If ReceivedGroupID = Nothing = False Then
            ' Only group IDs of 1 or more reach the database.
            If IsNumeric(ReceivedGroupID) = True Then
                If ReceivedGroupID > 0 = True Then
                    'Check that the received Group ID actually exists on the system
                    If IsThereAKnowledgeCentreGroupWithGroupID(ReceivedGroupID) = True Then


                        'Build the global database connection string to be used
                        DatabaseConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Rather than executing a scalar, I need to execute using a data reader at this point so create a database command
                        KnowledgeCentreDatabaseConnection = New OleDbConnection(DatabaseConnectionString)
                        ' Opened only after the existence check, which has already opened and
                        ' closed its own connection.
                        KnowledgeCentreDatabaseConnection.Open()

                        'Build the command text to be executed
                        KnowledgeCentreDatabaseCommandText = "SELECT TOP 1 [name] " & _
                                                             "FROM IT_LC3_GROUP " & _
                                                             "WHERE group_id=" & ReceivedGroupID
                        ' "name" is bracketed in the query so that it is read as a column name.
                        ' The ID adds only digits.
                        KnowledgeCentreDatabaseCommand = New OleDbCommand(KnowledgeCentreDatabaseCommandText, KnowledgeCentreDatabaseConnection)

                        'Create the data reader object and execute the command text using the data reader
                        ReturnedDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader

                        'If the data reader has any rows of information then read the first one
                        If ReturnedDataReader.HasRows = True Then

                            'Read the first row of data
                            ReturnedDataReader.Read()

                            'Check we can use the data returned by the database query
                            If IsDBNull(ReturnedDataReader("name")) = False Then
                                ' An all-space name passes these checks and is returned as stored.
                                If ReturnedDataReader("name") <> Nothing Then
                                    If ReturnedDataReader("name") <> "" Then
                                        GetNameForKnowledgeCentreGroupID = ReturnedDataReader("name")
                                    Else
                                        GetNameForKnowledgeCentreGroupID = ""
                                    End If
                                Else
                                    GetNameForKnowledgeCentreGroupID = ""
                                End If
                            Else
                                GetNameForKnowledgeCentreGroupID = ""
                            End If

                        Else
                            'If no rows were returned then there was no matching Group ID in the database, so safety clauses
                            GetNameForKnowledgeCentreGroupID = ""
                        End If
                        'Carry out cleanup procedures
                        KnowledgeCentreDatabaseCommand.Dispose()
                        ReturnedDataReader.Close()
                        ' The connection is closed before returning.
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        ' An unknown group and an unnamed group both give "".
                        GetNameForKnowledgeCentreGroupID = ""
                    End If
                Else
                    GetNameForKnowledgeCentreGroupID = ""
                End If
            Else
                GetNameForKnowledgeCentreGroupID = ""
            End If
        Else
            GetNameForKnowledgeCentreGroupID = ""
        End If

    End Function

#End Region

End Class
