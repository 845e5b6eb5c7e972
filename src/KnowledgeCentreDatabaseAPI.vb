Imports System.Data.OleDb
Imports System.Text
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Configuration

Partial Public Class KnowledgeCentreDatabaseAPI


    ''' <summary>
    ''' Reads the appSettings entry KnowledgeCentreDatabaseAPIGlobalConnectionString from the
    ''' project's config file on every call. When the key is absent the result is Nothing, and the
    ''' OleDbConnection built from it fails when Open is called rather than here.
    ''' </summary>
    Private Shared Function GetKnowledgeCentreDatabaseAPIGlobalConnectionString() As String

        'Declare variable(s).
        Dim CBLMSGlobalConnectionString As String

        'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
        CBLMSGlobalConnectionString = ConfigurationSettings.AppSettings("KnowledgeCentreDatabaseAPIGlobalConnectionString")

        'Return the CBLMSGlobalConnectionString to the calling routine.
        Return CBLMSGlobalConnectionString

    End Function


    ''' <summary>
    ''' Returns True only for an address made of ASCII letters in either case, digits, "-", "_", "."
    ''' and a single "@" that also meets the layout rules below. The check runs on a lower-cased
    ''' copy, so upper-case letters pass, and the caller's string is left as it was. Any other
    ''' character, such as "+", gives False, as do Nothing, "" and anything under six characters.
    ''' </summary>
    Private Shared Function IsEmailAddressValid(ByVal ReceivedEmailAddress As String) As Boolean

        'Declare variable(s).
        Dim EmailAddressValid As Boolean = True
        ' The number in brackets is the highest index, so this array holds 40 entries: 26 letters,
        ' "-", "_", 10 digits, "@" and ".". Adding a character to the list means raising the bound
        ' by one.
        Dim ValidCharactersArray(39) As String
        Dim ValidCharVariable As Integer = 0
        Dim CharVariable As Integer = 0
        ' CharacterMatched is 0 while the current character has matched nothing in the list and -1
        ' once it has.
        Dim CharacterMatched As Integer = 0
        Dim AtCount As Integer = 0

        'Get the array of valid characters that can be in an e-mail address.
        ValidCharactersArray(0) = "a"
        ValidCharactersArray(1) = "b"
        ValidCharactersArray(2) = "c"
        ValidCharactersArray(3) = "d"
        ValidCharactersArray(4) = "e"
        ValidCharactersArray(5) = "f"
        ValidCharactersArray(6) = "g"
        ValidCharactersArray(7) = "h"
        ValidCharactersArray(8) = "i"
        ValidCharactersArray(9) = "j"
        ValidCharactersArray(10) = "k"
        ValidCharactersArray(11) = "l"
        ValidCharactersArray(12) = "m"
        ValidCharactersArray(13) = "n"
        ValidCharactersArray(14) = "o"
        ValidCharactersArray(15) = "p"
        ValidCharactersArray(16) = "q"
        ValidCharactersArray(17) = "r"
        ValidCharactersArray(18) = "s"
        ValidCharactersArray(19) = "t"
        ValidCharactersArray(20) = "u"
        ValidCharactersArray(21) = "v"
        ValidCharactersArray(22) = "w"
        ValidCharactersArray(23) = "x"
        ValidCharactersArray(24) = "y"
        ValidCharactersArray(25) = "z"
        ValidCharactersArray(26) = "-"
        ValidCharactersArray(27) = "_"
        ValidCharactersArray(28) = "0"
        ValidCharactersArray(29) = "1"
        ValidCharactersArray(30) = "2"
        ValidCharactersArray(31) = "3"
        ValidCharactersArray(32) = "4"
        ValidCharactersArray(33) = "5"
        ValidCharactersArray(34) = "6"
        ValidCharactersArray(35) = "7"
        ValidCharactersArray(36) = "8"
        ValidCharactersArray(37) = "9"
        ValidCharactersArray(38) = "@"
        ValidCharactersArray(39) = "."

        'Determine whether or not the received e-mail address has valid characters.
        If Not (ReceivedEmailAddress = Nothing) Then
            ' In Visual Basic, a String compared = Nothing is also True for "". A null address and
            ' an empty one therefore both take the outermost False branch, and this test only runs
            ' for a non-empty string.
            If Not (ReceivedEmailAddress = "") Then
                If ReceivedEmailAddress.Length >= 6 Then
                    'Convert the e-mail address to lower case.
                    ReceivedEmailAddress = ReceivedEmailAddress.ToLower

                    'Loop through each character in the e-mail address.
                    For CharVariable = 0 To ReceivedEmailAddress.Length - 1
                        CharacterMatched = 0
                        'Loop through each character in the array of valid characters.
                        For ValidCharVariable = 0 To ValidCharactersArray.Length - 1
                            'Determine whether or not the current character is the same as the current character in the Valid array.
                            If ReceivedEmailAddress.Substring(CharVariable, 1) = ValidCharactersArray(ValidCharVariable) Then
                                'Turn the CharacterMatched value on, to indicate that the current character is valid.
                                CharacterMatched = -1
                            End If
                        Next

                        'Determine whether or not the current character was not found in the array of valid characters.
                        If CharacterMatched = 0 Then
                            ' The loop carries on after a bad character, and nothing later sets
                            ' the flag back to True. One character outside the list is therefore
                            ' enough for a False result, whatever the layout checks find.
                            EmailAddressValid = False
                        End If
                    Next

                    'Determine whether or not the email address contains the @ symbol.
                    If Not (ReceivedEmailAddress.IndexOf("@") = -1) Then
                        'Get the @ count in the e-mail address.
                        AtCount = 0
                        ' Every "@" is counted because IndexOf only shows that one exists. The
                        ' count is what turns away a second one.
                        For CharVariable = 0 To ReceivedEmailAddress.Length - 1
                            If ReceivedEmailAddress.Substring(CharVariable, 1) = "@" Then
                                AtCount = AtCount + 1
                            End If
                        Next

                        If AtCount = 1 Then
                            'Determine whether or not there is text before the @ symbol. There has to be at least a single character before it.
                            If Not (ReceivedEmailAddress.Substring(0, 1) = "@") Then
                                'Determine whether or not there is a @ symbol within the last 4 characters.
                                If Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 1, 1) = "@") And Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 2, 1) = "@") And Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 3, 1) = "@") And Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 4, 1) = "@") Then
                                    'Check for a full-stop character, because there needs to be one in the e-mail address.
                                    If Not (ReceivedEmailAddress.IndexOf(".") = -1) Then
                                        'Check for a full-stop character directly before or after the @ symbol.
                                        If ReceivedEmailAddress.IndexOf(".@") = -1 And ReceivedEmailAddress.IndexOf("@.") = -1 Then

                                            'Determine whether or not there is 2 consecutive full-stop characters.
                                            If ReceivedEmailAddress.IndexOf("..") = -1 Then

                                                'Determine whether or not the first character of the email address is a full-stop (.) character.
                                                If Not (ReceivedEmailAddress.Substring(0, 1) = ".") Then

                                                    'Determine whether or not the last character of the email address is a full-stop (.) character.
                                                    If Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 1, 1) = ".") And Not (ReceivedEmailAddress.Substring(ReceivedEmailAddress.Length - 2, 1) = ".") Then

                                                        'Get the following until the end - after the @ symbol.
                                                        ReceivedEmailAddress = ReceivedEmailAddress.Substring((ReceivedEmailAddress.IndexOf("@")) + 1, ((ReceivedEmailAddress.Length - 1) - ReceivedEmailAddress.IndexOf("@")))

                                                        'Get the text following the last full-stop character.
                                                        If Not (ReceivedEmailAddress.IndexOf(".") = -1) Then
                                                            'Get the following until the end - after the last full-stop character.
                                                            ReceivedEmailAddress = ReceivedEmailAddress.Substring((ReceivedEmailAddress.LastIndexOf(".")) + 1, ((ReceivedEmailAddress.Length - 1) - ReceivedEmailAddress.LastIndexOf(".")))

                                                            'Determine whether or not there are only alphabetic characters after the last full-stop character.
                                                            For CharVariable = 0 To ReceivedEmailAddress.Length - 1
                                                                'Determine whether or not the current character is NOT an alphabetic character.
                                                                If Not (IsCharacterAnAlphaCharacter(ReceivedEmailAddress.Substring(CharVariable, 1))) Then
                                                                    'Set the EmailAddressValid to False.
                                                                    EmailAddressValid = False
                                                                End If
                                                            Next
                                                        Else
                                                            'Set the EmailAddressValid value to False.
                                                            EmailAddressValid = False
                                                        End If

                                                    Else
                                                        'Set the EmailAddressValid value to False.
                                                        EmailAddressValid = False
                                                    End If

                                                Else
                                                    'Set the EmailAddressValid value to False.
                                                    EmailAddressValid = False
                                                End If

                                            Else
                                                'Set the EmailAddressValid value to False.
                                                EmailAddressValid = False
                                            End If

                                        Else
                                            'Set the EmailAddressValid value to False.
                                            EmailAddressValid = False
                                        End If

                                    Else
                                        'Set the EmailAddressValid value to False.
                                        EmailAddressValid = False
                                    End If

                                Else
                                    'Set the EmailAddressValid value to False.
                                    EmailAddressValid = False
                                End If

                            Else
                                'Set the EmailAddressValid value to False.
                                EmailAddressValid = False
                            End If

                        Else
                            'Set the EmailAddressValid value to False.
                            EmailAddressValid = False
                        End If

                    Else
                        'Set the EmailAddressValid value to False.
                        EmailAddressValid = False
                    End If

                Else
                    'Set the EmailAddressValid value to False.
                    EmailAddressValid = False
                End If

            Else
                'Set the EmailAddressValid value to False.
                EmailAddressValid = False
            End If

        Else
            'Set the EmailAddressValid value to False.
            EmailAddressValid = False
        End If

        'Return the value to the calling routine.
        Return EmailAddressValid

    End Function


    ''' <summary>
    ''' True only when the argument is a single character that, once lower-cased, is an ASCII letter
    ''' from a to z. Nothing, "" and strings longer than one character give False.
    ''' IsEmailAddressValid uses it on the text after the last full stop.
    ''' </summary>
    Friend Shared Function IsCharacterAnAlphaCharacter(ByVal ReceivedCharacter As String) As Boolean

        'Declare variable(s).
        Dim IsAlphaCharacter As Boolean = False
        ' Bound 25 gives 26 entries, one per letter.
        Dim ValidCharactersArray(25) As String
        Dim ValidCharVariable As Integer = 0

        'Get the array of valid characters that can be in the alpha array.
        ValidCharactersArray(0) = "a"
        ValidCharactersArray(1) = "b"
        ValidCharactersArray(2) = "c"
        ValidCharactersArray(3) = "d"
        ValidCharactersArray(4) = "e"
        ValidCharactersArray(5) = "f"
        ValidCharactersArray(6) = "g"
        ValidCharactersArray(7) = "h"
        ValidCharactersArray(8) = "i"
        ValidCharactersArray(9) = "j"
        ValidCharactersArray(10) = "k"
        ValidCharactersArray(11) = "l"
        ValidCharactersArray(12) = "m"
        ValidCharactersArray(13) = "n"
        ValidCharactersArray(14) = "o"
        ValidCharactersArray(15) = "p"
        ValidCharactersArray(16) = "q"
        ValidCharactersArray(17) = "r"
        ValidCharactersArray(18) = "s"
        ValidCharactersArray(19) = "t"
        ValidCharactersArray(20) = "u"
        ValidCharactersArray(21) = "v"
        ValidCharactersArray(22) = "w"
        ValidCharactersArray(23) = "x"
        ValidCharactersArray(24) = "y"
        ValidCharactersArray(25) = "z"

        'Determine whether or not the received character has a value, and length = 1.
        If Not (ReceivedCharacter = Nothing) Then
            If Not (ReceivedCharacter = "") Then
                ' A string of two or more characters is refused outright rather than tested
                ' character by character.
                If ReceivedCharacter.Length = 1 Then
                    'Convert the received character to lower case.
                    ReceivedCharacter = ReceivedCharacter.ToLower

                    'Loop through each character in the array of valid characters.
                    For ValidCharVariable = 0 To ValidCharactersArray.Length - 1
                        'Determine whether or not the current character is the same as the current character in the Valid array.
                        If ReceivedCharacter = ValidCharactersArray(ValidCharVariable) Then
                            'Set the IsAlphaCharacter value to True.
                            IsAlphaCharacter = True
                        End If
                    Next

                Else
                    'Set the IsAlphaCharacter value to False
                    IsAlphaCharacter = False
                End If

            Else
                'Set the IsAlphaCharacter value to False
                IsAlphaCharacter = False
            End If

        Else
            'Set the IsAlphaCharacter value to False
            IsAlphaCharacter = False
        End If

        'Return the value to the calling routine.
        Return IsAlphaCharacter

    End Function


    ''' <summary>
    ''' True only for a single character "0" to "9". Nothing, "" and longer strings give False.
    ''' Signs such as "-" and "." also give False, so "-1" and "1.5" are refused.
    ''' </summary>
    Friend Shared Function IsCharacterANumericCharacter(ByVal ReceivedCharacter As String) As Boolean

        'Declare variable(s).
        Dim IsNumericCharacter As Boolean = False
        ' Bound 9 gives ten entries, the digits 0 to 9.
        Dim ValidCharactersArray(9) As String
        Dim ValidCharVariable As Integer = 0

        'Get the array of valid characters that can be in the numeric array.
        ValidCharactersArray(0) = "1"
        ValidCharactersArray(1) = "2"
        ValidCharactersArray(2) = "3"
        ValidCharactersArray(3) = "4"
        ValidCharactersArray(4) = "5"
        ValidCharactersArray(5) = "6"
        ValidCharactersArray(6) = "7"
        ValidCharactersArray(7) = "8"
        ValidCharactersArray(8) = "9"
        ValidCharactersArray(9) = "0"

        'Determine whether or not the received character has a value, and length = 1.
        If Not (ReceivedCharacter = Nothing) Then
            If Not (ReceivedCharacter = "") Then
                If ReceivedCharacter.Length = 1 Then
                    'Convert the received character to lower case.
                    ReceivedCharacter = ReceivedCharacter.ToLower

                    'Loop through each character in the array of valid characters.
                    For ValidCharVariable = 0 To ValidCharactersArray.Length - 1
                        'Determine whether or not the current character is the same as the current character in the Valid array.
                        If ReceivedCharacter = ValidCharactersArray(ValidCharVariable) Then
                            'Set the IsNumericCharacter value to True.
                            IsNumericCharacter = True
                        End If
                    Next

                Else
                    'Set the IsNumericCharacter value to False
                    IsNumericCharacter = False
                End If

            Else
                'Set the IsNumericCharacter value to False
                IsNumericCharacter = False
            End If

        Else
            'Set the IsNumericCharacter value to False
            IsNumericCharacter = False
        End If

        'Return the value to the calling routine.
        Return IsNumericCharacter

    End Function


    ''' <summary>
    ''' HTML-encodes the text, then turns each remaining apostrophe into "&amp;#180;". The
    ''' replacement runs after HtmlEncode, so the "&amp;" it adds is not itself encoded to
    ''' "&amp;amp;". Nothing or "" returns "", never Nothing. Here it wraps table and column names
    ''' that have already passed their validators. Letters, digits, spaces, "-" and "_" come through
    ''' HtmlEncode unchanged, so such a name reaches the query text as given.
    ''' </summary>
    Private Shared Function CompleteHTMLEncode(ByVal ReceivedString As String) As String

        'Decalre variable(s).
        Dim UpdatedString As String = ""

        'Make sure that the values are valid.
        If Not (ReceivedString = Nothing) Then
            If Not (ReceivedString = "") Then
                'Perform the encoding on the text.
                ReceivedString = HttpUtility.HtmlEncode(ReceivedString)

                'Replace all of the ' characters with the appropriate HTML encoded character.
                ReceivedString = Replace(ReceivedString, "'", "&#180;")

                'Populate the UpdatedString value.
                UpdatedString = ReceivedString

            Else
                UpdatedString = ""
            End If

        Else
            UpdatedString = ""
        End If

        'Return the UpdatedString to the calling routine.
        Return UpdatedString

    End Function


    ''' <summary>
    ''' True for a name of 1 to 128 characters made only of ASCII letters in either case, digits,
    ''' spaces, "-" and "_", with no space at either end. A full stop is not in the list, so a
    ''' schema-qualified name such as "dbo.Users" gives False. The checks run on a lower-cased copy,
    ''' and the caller's string keeps its case.
    ''' </summary>
    Private Shared Function IsDatabaseTableNameValid(ByVal ReceivedTableName As String) As Boolean

        'Declare variable(s).
        Dim TableNameValid As Boolean = True
        ' Bound 38 gives 39 entries: 26 letters, 10 digits, space, "-" and "_".
        Dim ValidCharactersArray(38) As String
        Dim ValidCharVariable As Integer = 0
        Dim CharVariable As Integer = 0
        Dim CharacterMatched As Integer = 0

        'Get the array of valid characters that can be in a table name.
        ValidCharactersArray(0) = "a"
        ValidCharactersArray(1) = "b"
        ValidCharactersArray(2) = "c"
        ValidCharactersArray(3) = "d"
        ValidCharactersArray(4) = "e"
        ValidCharactersArray(5) = "f"
        ValidCharactersArray(6) = "g"
        ValidCharactersArray(7) = "h"
        ValidCharactersArray(8) = "i"
        ValidCharactersArray(9) = "j"
        ValidCharactersArray(10) = "k"
        ValidCharactersArray(11) = "l"
        ValidCharactersArray(12) = "m"
        ValidCharactersArray(13) = "n"
        ValidCharactersArray(14) = "o"
        ValidCharactersArray(15) = "p"
        ValidCharactersArray(16) = "q"
        ValidCharactersArray(17) = "r"
        ValidCharactersArray(18) = "s"
        ValidCharactersArray(19) = "t"
        ValidCharactersArray(20) = "u"
        ValidCharactersArray(21) = "v"
        ValidCharactersArray(22) = "w"
        ValidCharactersArray(23) = "x"
        ValidCharactersArray(24) = "y"
        ValidCharactersArray(25) = "z"
        ValidCharactersArray(26) = "1"
        ValidCharactersArray(27) = "2"
        ValidCharactersArray(28) = "3"
        ValidCharactersArray(29) = "4"
        ValidCharactersArray(30) = "5"
        ValidCharactersArray(31) = "6"
        ValidCharactersArray(32) = "7"
        ValidCharactersArray(33) = "8"
        ValidCharactersArray(34) = "9"
        ValidCharactersArray(35) = "0"
        ValidCharactersArray(36) = " "
        ValidCharactersArray(37) = "-"
        ValidCharactersArray(38) = "_"

        'Determine whether or not the Table Name has valid characters.
        If Not (ReceivedTableName = Nothing) Then
            If Not (ReceivedTableName = "") Then
                ' 128 is the SQL Server limit on the length of an identifier.
                If ReceivedTableName.Length <= 128 Then
                    'Convert the Table Name to lower case.
                    ReceivedTableName = ReceivedTableName.ToLower

                    'Loop through each character in the Table Name.
                    For CharVariable = 0 To ReceivedTableName.Length - 1
                        ' CharacterMatched goes back to 0 for each character and becomes -1 when
                        ' that character matches any entry. If it is still 0 after the inner loop,
                        ' the character is not allowed.
                        CharacterMatched = 0
                        'Loop through each character in the array of valid characters.
                        For ValidCharVariable = 0 To ValidCharactersArray.Length - 1
                            'Determine whether or not the current character is the same as the current character in the Valid array.
                            If ReceivedTableName.Substring(CharVariable, 1) = ValidCharactersArray(ValidCharVariable) Then
                                'Turn the CharacterMatched value on, to indicate that the current character is valid.
                                CharacterMatched = -1
                            End If
                        Next

                        'Determine whether or not the current character was not found in the array of valid characters.
                        If CharacterMatched = 0 Then
                            ' Later checks only clear the flag, so one bad character decides the
                            ' result.
                            TableNameValid = False
                        End If
                    Next

                    'Determine whether or not there is a space character at the start of the Table Name.
                    If (ReceivedTableName.Substring(0, 1) = " ") Then
                        ' Substring(0, 1) cannot go out of range here, because Nothing and "" were
                        ' turned away above. A name that is a single space fails both this check
                        ' and the next.
                        TableNameValid = False
                    End If

                    'Determine whether or not there is a space character at the end of the Table Name.
                    If (ReceivedTableName.Substring(ReceivedTableName.Length - 1, 1) = " ") Then
                        ' Spaces inside the name, as in "course list", are allowed. Only leading
                        ' and trailing ones are refused.
                        TableNameValid = False
                    End If

                Else
                    'Set the TableNameValid value to False.
                    TableNameValid = False
                End If

            Else
                'Set the TableNameValid value to False.
                TableNameValid = False
            End If

        Else
            'Set the TableNameValid value to False.
            TableNameValid = False
        End If

        'Return the value to the calling routine.
        Return TableNameValid

    End Function


    ''' <summary>
    ''' Follows the same rules as IsDatabaseTableNameValid: 1 to 128 characters of ASCII letters in
    ''' either case, digits, spaces, "-" and "_", with no space at either end and no full stop.
    ''' </summary>
    Private Shared Function IsDatabaseColumnNameValid(ByVal ReceivedColumnName As String) As Boolean

        'Declare variable(s).
        Dim ColumnNameValid As Boolean = True
        ' Bound 38 gives 39 entries: 26 letters, 10 digits, space, "-" and "_".
        Dim ValidCharactersArray(38) As String
        Dim ValidCharVariable As Integer = 0
        Dim CharVariable As Integer = 0
        Dim CharacterMatched As Integer = 0

        'Get the array of valid characters that can be in a column name.
        ValidCharactersArray(0) = "a"
        ValidCharactersArray(1) = "b"
        ValidCharactersArray(2) = "c"
        ValidCharactersArray(3) = "d"
        ValidCharactersArray(4) = "e"
        ValidCharactersArray(5) = "f"
        ValidCharactersArray(6) = "g"
        ValidCharactersArray(7) = "h"
        ValidCharactersArray(8) = "i"
        ValidCharactersArray(9) = "j"
        ValidCharactersArray(10) = "k"
        ValidCharactersArray(11) = "l"
        ValidCharactersArray(12) = "m"
        ValidCharactersArray(13) = "n"
        ValidCharactersArray(14) = "o"
        ValidCharactersArray(15) = "p"
        ValidCharactersArray(16) = "q"
        ValidCharactersArray(17) = "r"
        ValidCharactersArray(18) = "s"
        ValidCharactersArray(19) = "t"
        ValidCharactersArray(20) = "u"
        ValidCharactersArray(21) = "v"
        ValidCharactersArray(22) = "w"
        ValidCharactersArray(23) = "x"
        ValidCharactersArray(24) = "y"
        ValidCharactersArray(25) = "z"
        ValidCharactersArray(26) = "1"
        ValidCharactersArray(27) = "2"
        ValidCharactersArray(28) = "3"
        ValidCharactersArray(29) = "4"
        ValidCharactersArray(30) = "5"
        ValidCharactersArray(31) = "6"
        ValidCharactersArray(32) = "7"
        ValidCharactersArray(33) = "8"
        ValidCharactersArray(34) = "9"
        ValidCharactersArray(35) = "0"
        ValidCharactersArray(36) = " "
        ValidCharactersArray(37) = "-"
        ValidCharactersArray(38) = "_"

        'Determine whether or not the Column Name has valid characters.
        If Not (ReceivedColumnName = Nothing) Then
            If Not (ReceivedColumnName = "") Then
                ' 128 is the SQL Server limit on the length of an identifier.
                If ReceivedColumnName.Length <= 128 Then
                    'Convert the Column Name to lower case.
                    ReceivedColumnName = ReceivedColumnName.ToLower

                    'Loop through each character in the Column Name.
                    For CharVariable = 0 To ReceivedColumnName.Length - 1
                        ' CharacterMatched is reset for each character, so a match on an earlier
                        ' character cannot carry over to this one.
                        CharacterMatched = 0
                        'Loop through each character in the array of valid characters.
                        For ValidCharVariable = 0 To ValidCharactersArray.Length - 1
                            'Determine whether or not the current character is the same as the current character in the Valid array.
                            If ReceivedColumnName.Substring(CharVariable, 1) = ValidCharactersArray(ValidCharVariable) Then
                                'Turn the CharacterMatched value on, to indicate that the current character is valid.
                                CharacterMatched = -1
                            End If
                        Next

                        'Determine whether or not the current character was not found in the array of valid characters.
                        If CharacterMatched = 0 Then
                            ColumnNameValid = False
                        End If
                    Next

                    'Determine whether or not there is a space character at the start of the Column Name.
                    If (ReceivedColumnName.Substring(0, 1) = " ") Then
                        ' Substring(0, 1) cannot go out of range here, because Nothing and "" were
                        ' turned away above.
                        ColumnNameValid = False
                    End If

                    'Determine whether or not there is a space character at the end of the Column Name.
                    If (ReceivedColumnName.Substring(ReceivedColumnName.Length - 1, 1) = " ") Then
                        ' Spaces inside the name are allowed. Only leading and trailing ones are
                        ' refused.
                        ColumnNameValid = False
                    End If

                Else
                    'Set the ColumnNameValid value to False.
                    ColumnNameValid = False
                End If

            Else
                'Set the ColumnNameValid value to False.
                ColumnNameValid = False
            End If

        Else
            'Set the ColumnNameValid value to False.
            ColumnNameValid = False
        End If

        'Return the value to the calling routine.
        Return ColumnNameValid

    End Function


    ''' <summary>
    ''' Returns True only when both names pass their validators and COL_LENGTH gives a length above
    ''' 0 for that column in that table. Nothing, "" or a name with a character outside the allowed
    ''' list returns False before any connection is opened.
    ''' </summary>
    Private Shared Function DoesColumnName_A_ExistInDatabaseTable_B(ByVal ReceivedColumnName As String, ByVal ReceivedTableName As String) As Boolean

        'Declare variable(s).
        Dim ColumnExists As Boolean = False
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedColumnName = Nothing) Then
            If Not (ReceivedColumnName = "") Then
                ' Both names go through their validators before either is placed in the query
                ' text. Only names made of letters, digits, spaces, "-" and "_" get that far.
                ' Anything else returns False without opening a connection.
                If IsDatabaseColumnNameValid(ReceivedColumnName) = True Then
                    If Not (ReceivedTableName = Nothing) Then
                        If Not (ReceivedTableName = "") Then
                            If IsDatabaseTableNameValid(ReceivedTableName) = True Then

                                'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                                CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                                'Connect to the database.
                                OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                                ' This connection is opened only once both names have passed, and
                                ' it is closed below after the reader.
                                OleDbConnectionObject.Open()

                                'Determine whether or not a column called ReceivedColumnName exists within the ReceivedTableName database table name.
                                TSQLCommand = "SELECT " & _
                                                      "(CASE " & _
                                                          "WHEN (COL_LENGTH('" & CompleteHTMLEncode(ReceivedTableName) & "', '" & CompleteHTMLEncode(ReceivedColumnName) & "')) IS NULL THEN 0 " & _
                                                          "ELSE (COL_LENGTH('" & CompleteHTMLEncode(ReceivedTableName) & "', '" & CompleteHTMLEncode(ReceivedColumnName) & "')) " & _
                                                      "END) AS [ColumnLength]"
                                ' COL_LENGTH gives NULL when the table or the column cannot be
                                ' found, and the CASE turns that NULL into 0. A SELECT with no
                                ' FROM returns exactly one row, so HasRows is True here and the
                                ' answer comes from the ColumnLength value alone.
                                OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                                OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                                'Determine whether or not any rows have been returned.
                                If (OleDbDataReaderObject.HasRows = True) Then
                                    'Get the first row returned.
                                    OleDbDataReaderObject.Read()

                                    'Determine whether or not a column called ReceivedColumnName exists within the ReceivedTableName database table name.
                                    If Not (IsDBNull(OleDbDataReaderObject.Item("ColumnLength"))) Then
                                        If (OleDbDataReaderObject.Item("ColumnLength") <> Nothing) Then
                                            If (IsNumeric(OleDbDataReaderObject.Item("ColumnLength"))) Then

                                                ' Only a positive length counts as the column
                                                ' existing. A 0 from the CASE above, meaning the
                                                ' table or column was not found, gives False. An int
                                                ' column has a length of 4, for example, so it gives
                                                ' True.
                                                If (OleDbDataReaderObject.Item("ColumnLength") > 0) Then
                                                    'Set the ColumnExists value to True.
                                                    ColumnExists = True
                                                Else
                                                    'Set the ColumnExists value to False.
                                                    ColumnExists = False
                                                End If

                                            Else
                                                'Set the ColumnExists value to False.
                                                ColumnExists = False
                                            End If

                                        Else
                                            'Set the ColumnExists value to False.
                                            ColumnExists = False
                                        End If

                                    Else
                                        'Set the ColumnExists value to False.
                                        ColumnExists = False
                                    End If

                                Else
                                    'Set the ColumnExists value to False.
                                    ColumnExists = False
                                End If

                                'Destroy all objects.
                                OleDbCommandObject.Dispose()
                                OleDbDataReaderObject.Close()
                                OleDbConnectionObject.Close()

                            Else
                                'Set the ColumnExists value to False.
                                ColumnExists = False
                            End If

                        Else
                            'Set the ColumnExists value to False.
                            ColumnExists = False
                        End If

                    Else
                        'Set the ColumnExists value to False.
                        ColumnExists = False
                    End If

                Else
                    'Set the ColumnExists value to False.
                    ColumnExists = False
                End If

            Else
                'Set the ColumnExists value to False.
                ColumnExists = False
            End If

        Else
            'Set the ColumnExists value to False.
            ColumnExists = False
        End If

        'Return the value to the calling routine.
        Return ColumnExists

    End Function


    ''' <summary>
    ''' Returns the course_id of the IT_LC3_COURSE_USER_JOIN row with this id. It returns 0 when the
    ''' id is 0 or negative, when no such row exists, or when its course_id is NULL, not numeric or
    ''' not above 0, so 0 is the "no course" answer for callers. The existence check opens and
    ''' closes its own connection first, and this method then opens a second one to read the value.
    ''' </summary>
    Public Shared Function GetCourseIDForCourseUserJoinID(ByVal ReceivedCourseUserJoinID As Integer) As Integer

        'Declare variable(s).
        Dim CourseID As Integer = 0
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedCourseUserJoinID = Nothing) Then
            ' For an Integer, Nothing is 0, so the check above turns away only 0. Negative ids are
            ' turned away by the next check.
            If (IsNumeric(ReceivedCourseUserJoinID)) Then
                ' Zero and negative ids return 0 without touching the database. Past this point
                ' the id is a positive Integer, so only digits are appended to the query text.
                If ReceivedCourseUserJoinID > 0 Then
                    'Make sure that there IS a course user join that has the ReceivedCourseUserJoinID number.
                    If IsThereACourseUserJoinWithCourseUserJoinID(ReceivedCourseUserJoinID) = True Then
                        'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                        CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Connect to the database.
                        OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                        ' This connection is opened only after the existence check has found the
                        ' row.
                        OleDbConnectionObject.Open()

                        'Execute the query. Get the course_id of the IT_LC3_COURSE_USER_JOIN with a course_user_join_id that = ReceivedCourseUserJoinID in the database.
                        TSQLCommand = "SELECT TOP 1 course_id FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID
                        OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                        OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                        'Determine whether or not any rows have been returned.
                        If (OleDbDataReaderObject.HasRows = True) Then
                            'Get the first row returned.
                            OleDbDataReaderObject.Read()

                            'Determine whether or not the current row's course_id value is not empty.
                            If Not (IsDBNull(OleDbDataReaderObject.Item("course_id"))) Then
                                If (OleDbDataReaderObject.Item("course_id") <> Nothing) Then

                                    ' A course_id that is not numeric, or is 0 or less, leaves
                                    ' CourseID at 0, the same answer as a missing row.
                                    If (IsNumeric(OleDbDataReaderObject.Item("course_id"))) Then
                                        'Determine whether or not the course ID value is greater than 0.
                                        If OleDbDataReaderObject.Item("course_id") > 0 Then
                                            'Update the CourseID value.
                                            CourseID = OleDbDataReaderObject.Item("course_id")

                                        Else
                                            'Set the CourseID value to 0.
                                            CourseID = 0
                                        End If
                                    Else
                                        'Set the CourseID value to 0.
                                        CourseID = 0
                                    End If

                                Else
                                    'Set the CourseID value to 0.
                                    CourseID = 0
                                End If

                            Else
                                'Set the CourseID value to 0.
                                CourseID = 0
                            End If

                        Else
                            'There were no records matching the query.
                            CourseID = 0
                        End If

                        'Destroy all objects.
                        OleDbCommandObject.Dispose()
                        OleDbDataReaderObject.Close()
                        OleDbConnectionObject.Close()

                    Else
                        'There is no record with this course_user_join_id value.
                        CourseID = 0
                    End If

                Else
                    'The ReceivedCourseUserJoinID was 0, or negative. No match can ever be found.
                    CourseID = 0
                End If

            Else
                'The ReceivedCourseUserJoinID wasn't a number. 
                CourseID = 0
            End If

        Else
            'The ReceivedCourseUserJoinID was nothing. No match can ever be found.
            CourseID = 0
        End If

        'Return the CourseID to the calling routine.
        Return CourseID

    End Function


    ''' <summary>
    ''' Returns True when at least one IT_LC3_USER row has this user_id. An id of 0 or below returns
    ''' False without a query. COUNT(*) always returns one row, holding 0 when nothing matches, so a
    ''' missing user is found by the count test rather than by HasRows.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreUserWithUserID(ByVal ReceivedUserID As Integer) As Boolean

        'Declare variable(s).
        Dim UserExists As Boolean = False
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedUserID = Nothing) Then
            ' For an Integer, Nothing is 0, so the check above turns away only 0. Negatives are
            ' turned away by the next check.
            If (IsNumeric(ReceivedUserID)) Then
                ' Past this point the id is a positive Integer, so only digits are appended to the
                ' query text.
                If ReceivedUserID > 0 Then
                    'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                    CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                    'Connect to the database.
                    OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                    ' Each existence check opens and closes a connection of its own. A caller that
                    ' makes several checks opens several connections in turn.
                    OleDbConnectionObject.Open()

                    'Execute the query. Check if there is a IT_LC3_USER with a user_id that = ReceivedUserID in the database.
                    TSQLCommand = "SELECT COUNT(*) AS [MatchingUserIDCount] FROM IT_LC3_USER WHERE user_id=" & ReceivedUserID
                    OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                    OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                    'Determine whether or not any rows have been returned.
                    If (OleDbDataReaderObject.HasRows = True) Then
                        'Get the first row returned.
                        OleDbDataReaderObject.Read()

                        'Determine whether or not the current row's MatchingUserIDCount value is not empty.
                        If Not (IsDBNull(OleDbDataReaderObject.Item("MatchingUserIDCount"))) Then
                            If (OleDbDataReaderObject.Item("MatchingUserIDCount") <> Nothing) Then

                                ' Any count above 0 gives True, including two or more rows with
                                ' the same user_id.
                                If (IsNumeric(OleDbDataReaderObject.Item("MatchingUserIDCount"))) Then
                                    'Determine whether or not the matching user ID count value is greater than 0.
                                    If OleDbDataReaderObject.Item("MatchingUserIDCount") > 0 Then
                                        'Set the UserExists value to True.
                                        UserExists = True

                                    Else
                                        'Set the UserExists value to False.
                                        UserExists = False
                                    End If
                                Else
                                    'Set the UserExists value to False.
                                    UserExists = False
                                End If

                            Else
                                'Set the UserExists value to False.
                                UserExists = False
                            End If

                        Else
                            'Set the UserExists value to False.
                            UserExists = False
                        End If

                    Else
                        'Set the UserExists value to False.
                        'There were no records matching the query.
                        UserExists = False
                    End If

                    'Destroy all objects.
                    OleDbCommandObject.Dispose()
                    OleDbDataReaderObject.Close()
                    OleDbConnectionObject.Close()

                Else
                    'Set the UserExists value to False.
                    'The ReceivedUserID was 0, or negative.
                    UserExists = False
                End If

            Else
                'Set the UserExists value to False.
                'The ReceivedUserID wasn't a number. 
                UserExists = False
            End If

        Else
            'Set the UserExists value to False.
            'The ReceivedUserID was Nothing.
            UserExists = False
        End If

        'Return the UserExists boolean value to the calling routine.
        Return UserExists

    End Function


    ''' <summary>
    ''' Returns True when at least one IT_LC3_COURSE row has this course_id. An id of 0 or below
    ''' returns False without a query. COUNT(*) always returns one row, holding 0 when nothing
    ''' matches, so a missing course is found by the count test.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreCourseWithCourseID(ByVal ReceivedCourseID As Integer) As Boolean

        'Declare variable(s).
        Dim CourseExists As Boolean = False
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedCourseID = Nothing) Then
            If (IsNumeric(ReceivedCourseID)) Then
                ' Past this point the id is a positive Integer, so only digits are appended to the
                ' query text.
                If ReceivedCourseID > 0 Then
                    'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                    CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                    'Connect to the database.
                    OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                    OleDbConnectionObject.Open()

                    'Execute the query. Check if there is a IT_LC3_COURSE with a course_id that = ReceivedCourseID in the database.
                    TSQLCommand = "SELECT COUNT(*) AS [MatchingCourseIDCount] FROM IT_LC3_COURSE WHERE course_id=" & ReceivedCourseID
                    OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                    OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                    'Determine whether or not any rows have been returned.
                    If (OleDbDataReaderObject.HasRows = True) Then
                        'Get the first row returned.
                        OleDbDataReaderObject.Read()

                        'Determine whether or not the current row's MatchingCourseIDCount value is not empty.
                        If Not (IsDBNull(OleDbDataReaderObject.Item("MatchingCourseIDCount"))) Then
                            If (OleDbDataReaderObject.Item("MatchingCourseIDCount") <> Nothing) Then

                                If (IsNumeric(OleDbDataReaderObject.Item("MatchingCourseIDCount"))) Then
                                    'Determine whether or not the matching course ID count value is greater than 0.
                                    If OleDbDataReaderObject.Item("MatchingCourseIDCount") > 0 Then
                                        'Set the CourseExists value to True.
                                        CourseExists = True

                                    Else
                                        'Set the CourseExists value to False.
                                        CourseExists = False
                                    End If
                                Else
                                    'Set the CourseExists value to False.
                                    CourseExists = False
                                End If

                            Else
                                'Set the CourseExists value to False.
                                CourseExists = False
                            End If

                        Else
                            'Set the CourseExists value to False.
                            CourseExists = False
                        End If

                    Else
                        'Set the CourseExists value to False.
                        'There were no records matching the query.
                        CourseExists = False
                    End If

                    'Destroy all objects.
                    OleDbCommandObject.Dispose()
                    OleDbDataReaderObject.Close()
                    OleDbConnectionObject.Close()

                Else
                    'Set the CourseExists value to False.
                    'The ReceivedCourseID was 0, or negative.
                    CourseExists = False
                End If

            Else
                'Set the CourseExists value to False.
                'The ReceivedCourseID wasn't a number. 
                CourseExists = False
            End If

        Else
            'Set the CourseExists value to False.
            'The ReceivedCourseID was Nothing.
            CourseExists = False
        End If

        'Return the CourseExists boolean value to the calling routine.
        Return CourseExists

    End Function


    ''' <summary>
    ''' Returns True when at least one IT_LC3_COURSE_USER_JOIN row has this id. An id of 0 or below
    ''' returns False without a query. GetCourseIDForCourseUserJoinID calls this before it reads the
    ''' course_id, so a missing row stops it there.
    ''' </summary>
    Public Shared Function IsThereACourseUserJoinWithCourseUserJoinID(ByVal ReceivedCourseUserJoinID As Integer) As Boolean

        'Declare variable(s).
        Dim CourseUserJoinExists As Boolean = False
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedCourseUserJoinID = Nothing) Then
            If (IsNumeric(ReceivedCourseUserJoinID)) Then
                ' Past this point the id is a positive Integer, so only digits are appended to the
                ' query text.
                If ReceivedCourseUserJoinID > 0 Then
                    'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                    CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                    'Connect to the database.
                    OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                    OleDbConnectionObject.Open()

                    'Execute the query. Check if there is a IT_LC3_COURSE_USER_JOIN with a course_user_join_id that = ReceivedCourseUserJoinID in the database.
                    TSQLCommand = "SELECT COUNT(*) AS [MatchingCourseUserJoinIDCount] FROM IT_LC3_COURSE_USER_JOIN WHERE course_user_join_id=" & ReceivedCourseUserJoinID
                    OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                    OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                    'Determine whether or not any rows have been returned.
                    If (OleDbDataReaderObject.HasRows = True) Then
                        'Get the first row returned.
                        OleDbDataReaderObject.Read()

                        'Determine whether or not the current row's MatchingCourseUserJoinIDCount value is not empty.
                        If Not (IsDBNull(OleDbDataReaderObject.Item("MatchingCourseUserJoinIDCount"))) Then
                            If (OleDbDataReaderObject.Item("MatchingCourseUserJoinIDCount") <> Nothing) Then

                                If (IsNumeric(OleDbDataReaderObject.Item("MatchingCourseUserJoinIDCount"))) Then
                                    'Determine whether or not the matching course user join ID count value is greater than 0.
                                    If OleDbDataReaderObject.Item("MatchingCourseUserJoinIDCount") > 0 Then
                                        'Set the CourseUserJoinExists value to True.
                                        CourseUserJoinExists = True

                                    Else
                                        'Set the CourseUserJoinExists value to False.
                                        CourseUserJoinExists = False
                                    End If
                                Else
                                    'Set the CourseUserJoinExists value to False.
                                    CourseUserJoinExists = False
                                End If

                            Else
                                'Set the CourseUserJoinExists value to False.
                                CourseUserJoinExists = False
                            End If

                        Else
                            'Set the CourseUserJoinExists value to False.
                            CourseUserJoinExists = False
                        End If

                    Else
                        'Set the CourseUserJoinExists value to False.
                        'There were no records matching the query.
                        CourseUserJoinExists = False
                    End If

                    'Destroy all objects.
                    OleDbCommandObject.Dispose()
                    OleDbDataReaderObject.Close()
                    OleDbConnectionObject.Close()

                Else
                    'Set the CourseUserJoinExists value to False.
                    'The ReceivedCourseUserJoinID was 0, or negative.
                    CourseUserJoinExists = False
                End If

            Else
                'Set the CourseUserJoinExists value to False.
                'The ReceivedCourseUserJoinID wasn't a number. 
                CourseUserJoinExists = False
            End If

        Else
            'Set the CourseUserJoinExists value to False.
            'The ReceivedCourseUserJoinID was Nothing.
            CourseUserJoinExists = False
        End If

        'Return the CourseUserJoinExists boolean value to the calling routine.
        Return CourseUserJoinExists

    End Function


    ''' <summary>
    ''' Returns the first_name of the IT_LC3_USER row with this user_id. It returns "" when the id
    ''' is 0 or below, when no user has it, or when first_name is NULL or empty, and never Nothing.
    ''' A user whose first_name is empty gives the same "" as a user who does not exist. The
    ''' existence check uses its own connection before this method opens another to read the name.
    ''' </summary>
    Public Shared Function GetForenameForKnowledgeCentreUserID(ByVal ReceivedUserID As Integer) As String

        'Declare variable(s).
        Dim UserForename As String = ""
        Dim CBLMSGlobalConnectionString As String
        Dim OleDbConnectionObject As OleDb.OleDbConnection
        Dim TSQLCommand As String
        Dim OleDbCommandObject As OleDb.OleDbCommand
        Dim OleDbDataReaderObject As OleDb.OleDbDataReader

        'Make sure that the values are valid.
        If Not (ReceivedUserID = Nothing) Then
            ' For an Integer, Nothing is 0, so the check above turns away only 0. Negatives are
            ' turned away by the next check.
            If (IsNumeric(ReceivedUserID)) Then
                If ReceivedUserID > 0 Then
                    'Make sure that there IS a user with the ReceivedUserID value.
                    If IsThereAKnowledgeCentreUserWithUserID(ReceivedUserID) = True Then
                        'Get the Learning Management System Global Connection String from the Web.config file for the KnowledgeCentreAPI project.
                        CBLMSGlobalConnectionString = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()

                        'Connect to the database.
                        OleDbConnectionObject = New OleDb.OleDbConnection(CBLMSGlobalConnectionString)
                        OleDbConnectionObject.Open()

                        'Execute the query. Get the first_name value from IT_LC3_USER where user_id = ReceivedUserID.
                        TSQLCommand = "SELECT TOP 1 first_name FROM IT_LC3_USER WHERE user_id=" & ReceivedUserID
                        OleDbCommandObject = New OleDb.OleDbCommand(TSQLCommand, OleDbConnectionObject)
                        OleDbDataReaderObject = OleDbCommandObject.ExecuteReader

                        'Determine whether or not any rows have been returned.
                        If (OleDbDataReaderObject.HasRows = True) Then
                            'Get the first row returned.
                            OleDbDataReaderObject.Read()

                            'Determine whether or not the current row's first_name value is not empty.
                            If Not (IsDBNull(OleDbDataReaderObject.Item("first_name"))) Then
                                If (OleDbDataReaderObject.Item("first_name") <> Nothing) Then

                                    ' An empty first_name yields "", exactly as a missing user
                                    ' does.
                                    If (OleDbDataReaderObject.Item("first_name") <> "") Then
                                        'Update UserForename.
                                        UserForename = OleDbDataReaderObject.Item("first_name")

                                    Else
                                        'Update UserForename as "".
                                        UserForename = ""
                                    End If

                                Else
                                    'Update UserForename as "".
                                    UserForename = ""
                                End If

                            Else
                                'Update UserForename as "".
                                UserForename = ""
                            End If

                        Else
                            'Update UserForename as "".
                            'There were no records matching the query.
                            UserForename = ""
                        End If

                        'Destroy all objects.
                        OleDbCommandObject.Dispose()
                        OleDbDataReaderObject.Close()
                        OleDbConnectionObject.Close()

                    Else
                        'Update UserForename as "".
                        'There was no record with the ReceivedUserID value.
                        UserForename = ""
                    End If

                Else
                    'Update UserForename as "".
                    'The ReceivedUserID was 0, or negative. No match can ever be found.
                    UserForename = ""
                End If

            Else
                'Update UserForename as "".
                'The ReceivedUserID wasn't a number. 
                UserForename = ""
            End If

        Else
            'Update UserForename as "".
            'The ReceivedUserID was nothing. No match can ever be found.
            UserForename = ""
        End If

        'Return the UserForename value to the calling routine.
        Return UserForename

    End Function


End Class
