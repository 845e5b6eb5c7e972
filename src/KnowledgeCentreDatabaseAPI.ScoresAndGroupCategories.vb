' Reads score statistics, module display titles and group category and group records from the
' Knowledge Centre database through OleDb. Each public shared function that gets past its guards
' opens its own connection from GetKnowledgeCentreDatabaseAPIGlobalConnectionString, runs one
' query and closes the connection again before returning. Every function first runs a chain of
' nested guards on its arguments, and most of them also call existence helpers such as
' IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID, some of which are defined further down
' and reused by the lookups above them. A failed guard, missing row or unusable column value gives
' a fixed fallback: 0.0 for scores, an empty string for text, 0 for IDs and False for existence
' tests. The modal and median functions share one result filter and differ only in how they reduce
' the matching scores to a single number.
Imports System
Imports System.DirectoryServices
Imports System.Data.OleDb
Imports System.Web.Mail

Partial Public Class KnowledgeCentreDatabaseAPI

    ''' <summary>
    ''' Returns the most frequent passing score recorded for a test-mode module within one course,
    ''' counting only results from course enrolments that are archived or complete, or 0.0 when any
    ''' guard fails or no qualifying result exists. The database does the whole reduction through
    ''' GROUP BY and ORDER BY, so only the first row is read.
    ''' </summary>
    Public Shared Function GetModalScoreForTestModuleID_A_InCourseID_B(ByVal ReceivedModuleID As Integer, ByVal ReceivedCourseID As Integer) As Double

        ' The return value is preset to 0.0, so each Else branch below only restates the fallback,
        ' and a caller cannot tell a rejected argument apart from a genuine absence of data.
        GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#

        ' For an Integer, Nothing is 0. This test therefore rejects 0, and the later "> Nothing"
        ' test rejects negative IDs, so only positive IDs go on. IsNumeric on an Integer argument
        ' is always True, so the middle test never branches to its Else.
        If ReceivedModuleID <> Nothing Then
            If IsNumeric(ReceivedModuleID) = True Then
                If ReceivedModuleID > Nothing Then
                    ' Each existence helper runs its own query on its own connection before this
                    ' method opens its connection. A valid call therefore costs several round
                    ' trips: one per helper, one for the mode code and one for the main query.
                    If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                        If ReceivedCourseID <> Nothing Then
                            If IsNumeric(ReceivedCourseID) = True Then
                                If ReceivedCourseID > Nothing Then
                                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                                        ' Both the module and the course may exist on their own.
                                        ' This check also requires the module to be attached to
                                        ' the course, so the statistic is never computed for an
                                        ' unrelated pair.
                                        If IsModuleID_A_JoinedToCourseID_B(ReceivedModuleID, ReceivedCourseID) = True Then
                                            ' The mode code is lowercased before it is compared,
                                            ' so "TEST", "Test" and "test" all pass. Any other
                                            ' mode returns 0.0 without querying results at all.
                                            If GetModuleModeCodeForKnowledgeCentreModuleID(ReceivedModuleID).ToLower = "test" Then

                                                ' A fresh connection is opened for this query alone.
                                                ' The command, reader and connection are released at
                                                ' the end of this branch, after the result has been
                                                ' read.
                                                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                                                Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                                                KnowledgeCentreDatabaseConnection.Open()
                                                Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand

                                                Dim SelectString As String = ""
                                                ' Each distinct score becomes one group with its
                                                ' occurrence count. TOP 1 combined with the ORDER BY
                                                ' appended below keeps only the most common score,
                                                ' which is the mode.
                                                SelectString &= "SELECT TOP 1 [IT_LC3_COURSE_USER_RESULT].[score], COUNT(*) AS [Occurances]"

                                                SelectString &= " FROM [IT_LC3_COURSE_USER_RESULT]"

                                                ' The result row must be a module-type row for this
                                                ' module. It must belong to an enrolment on this
                                                ' course whose progress status is ARCHIVED or
                                                ' COMPLETE, in any letter case. It must be
                                                ' completed, have a finish date, be passed, and its
                                                ' module must be in test mode. LIKE with no wildcard
                                                ' behaves as an exact match on the uppercased text.
                                                SelectString &= " WHERE UPPER([IT_LC3_COURSE_USER_RESULT].[item_type]) LIKE 'MODULE' AND [IT_LC3_COURSE_USER_RESULT].[module_id]=" & ReceivedModuleID & " AND [IT_LC3_COURSE_USER_RESULT].[course_user_join_id] IN (SELECT [IT_LC3_COURSE_USER_JOIN].[course_user_join_id] FROM [IT_LC3_COURSE_USER_JOIN] WHERE [IT_LC3_COURSE_USER_JOIN].[course_id]=" & ReceivedCourseID & " AND UPPER([IT_LC3_COURSE_USER_JOIN].[course_progress_status_code]) IN ('ARCHIVED', 'COMPLETE')) AND [IT_LC3_COURSE_USER_RESULT].[completed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[finish_date] IS NOT NULL AND [IT_LC3_COURSE_USER_RESULT].[passed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[module_id] IN (SELECT [IT_LC3_MODULE].[module_id] FROM [IT_LC3_MODULE] WHERE UPPER([IT_LC3_MODULE].[module_mode_code]) LIKE 'TEST') GROUP BY [IT_LC3_COURSE_USER_RESULT].[score]"

                                                ' This space keeps ORDER BY from running into the
                                                ' closing GROUP BY column name when the pieces are
                                                ' joined.
                                                SelectString &= " "

                                                ' Ties on frequency go to the higher score. For
                                                ' scores 70, 70, 80, 80, 90, both 70 and 80 occur
                                                ' twice, and the descending score order puts 80
                                                ' first, so 80 is returned.
                                                SelectString &= "ORDER BY [Occurances] DESC, [IT_LC3_COURSE_USER_RESULT].[score] DESC"

                                                KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                                                Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                                                KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                                                ' HasRows is False when no result passes the filter.
                                                ' Because the query groups rows, an empty match
                                                ' produces no group at all rather than a zero count.
                                                If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                                                    KnowledgeCentreDatabaseDataReader.Read()
                                                    If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("score")) = False Then
                                                        If KnowledgeCentreDatabaseDataReader.Item("score") <> Nothing Then
                                                            If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("score")) = True Then
                                                                ' A modal score of 0 or below is reported as 0.0,
                                                                ' the same value as every failure path. A score of
                                                                ' exactly 0 already fails the "<> Nothing" test
                                                                ' above, since Nothing compares as 0 there.
                                                                If KnowledgeCentreDatabaseDataReader.Item("score") > 0 Then
                                                                    ' The column value comes back as Object and is
                                                                    ' converted to Double implicitly on assignment.
                                                                    GetModalScoreForTestModuleID_A_InCourseID_B = KnowledgeCentreDatabaseDataReader.Item("score")
                                                                Else
                                                                    GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                                End If
                                                            Else
                                                                GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                            End If
                                                        Else
                                                            GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                        End If
                                                    Else
                                                        GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                    End If
                                                Else
                                                    GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                End If
                                                ' Cleanup runs only on the branch that opened the
                                                ' connection. The other branches never acquired any
                                                ' of these objects.
                                                KnowledgeCentreDatabaseCommand.Dispose()
                                                KnowledgeCentreDatabaseDataReader.Close()
                                                KnowledgeCentreDatabaseConnection.Close()

                                            Else
                                                GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                            End If
                                        Else
                                            GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                        End If
                                    Else
                                        GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                    End If
                                Else
                                    GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                                End If
                            Else
                                GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                            End If
                        Else
                            GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                        End If
                    Else
                        GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                    End If
                Else
                    GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
                End If
            Else
                GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
            End If
        Else
            GetModalScoreForTestModuleID_A_InCourseID_B = 0.0#
        End If

    End Function

    ''' <summary>
    ''' Returns the median of every passing score for a test-mode module within one course, or 0.0
    ''' when any guard fails or nothing qualifies. It uses the same enrolment and result filter as
    ''' GetModalScoreForTestModuleID_A_InCourseID_B. All matching scores are pulled into memory, and
    ''' the middle one is picked, or the middle two are averaged.
    ''' </summary>
    Public Shared Function GetMedianScoreForTestModuleID_A_InCourseID_B(ByVal ReceivedModuleID As Integer, ByVal ReceivedCourseID As Integer) As Double

        GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#

        If ReceivedModuleID <> Nothing Then
            If IsNumeric(ReceivedModuleID) = True Then
                If ReceivedModuleID > Nothing Then
                    If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                        If ReceivedCourseID <> Nothing Then
                            If IsNumeric(ReceivedCourseID) = True Then
                                If ReceivedCourseID > Nothing Then
                                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                                        If IsModuleID_A_JoinedToCourseID_B(ReceivedModuleID, ReceivedCourseID) = True Then
                                            If GetModuleModeCodeForKnowledgeCentreModuleID(ReceivedModuleID).ToLower = "test" Then

                                                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                                                Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                                                KnowledgeCentreDatabaseConnection.Open()
                                                Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand

                                                Dim SelectString As String = ""
                                                ' Only the score column is read, one row per
                                                ' qualifying result, so repeated scores stay as
                                                ' separate rows. Repeated rows are what the median
                                                ' needs.
                                                SelectString &= "SELECT [IT_LC3_COURSE_USER_RESULT].[score]"

                                                SelectString &= " FROM [IT_LC3_COURSE_USER_RESULT]"

                                                ' The filter matches the modal query word for word.
                                                ' The ORDER BY on score is what makes positional
                                                ' indexing into the list below give the median,
                                                ' because the list must be sorted ascending.
                                                SelectString &= " WHERE UPPER([IT_LC3_COURSE_USER_RESULT].[item_type]) LIKE 'MODULE' AND [IT_LC3_COURSE_USER_RESULT].[module_id]=" & ReceivedModuleID & " AND [IT_LC3_COURSE_USER_RESULT].[course_user_join_id] IN (SELECT [IT_LC3_COURSE_USER_JOIN].[course_user_join_id] FROM [IT_LC3_COURSE_USER_JOIN] WHERE [IT_LC3_COURSE_USER_JOIN].[course_id]=" & ReceivedCourseID & " AND UPPER([IT_LC3_COURSE_USER_JOIN].[course_progress_status_code]) IN ('ARCHIVED', 'COMPLETE')) AND [IT_LC3_COURSE_USER_RESULT].[completed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[finish_date] IS NOT NULL AND [IT_LC3_COURSE_USER_RESULT].[passed_flag]=1 AND [IT_LC3_COURSE_USER_RESULT].[module_id] IN (SELECT [IT_LC3_MODULE].[module_id] FROM [IT_LC3_MODULE] WHERE UPPER([IT_LC3_MODULE].[module_mode_code]) LIKE 'TEST') ORDER BY [IT_LC3_COURSE_USER_RESULT].[score]"

                                                KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                                                Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                                                KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                                                If KnowledgeCentreDatabaseDataReader.HasRows = True Then

                                                    ' The ArrayList holds every qualifying score at
                                                    ' once. Memory therefore grows with the number of
                                                    ' passed results for the module in the course.
                                                    Dim ScoresArray As New System.Collections.ArrayList

                                                    ' The rows arrive in ascending score order, so the
                                                    ' list is filled already sorted.
                                                    While KnowledgeCentreDatabaseDataReader.Read()
                                                        ScoresArray.Add(KnowledgeCentreDatabaseDataReader.Item("score"))
                                                    End While

                                                    ' Count is compared with Nothing, which is 0 for an
                                                    ' Integer. Because HasRows was True, at least one
                                                    ' score was added, and this branch is always taken
                                                    ' here.
                                                    If ScoresArray.Count > Nothing Then
                                                        ' A single score is its own median.
                                                        If ScoresArray.Count = 1 Then
                                                            GetMedianScoreForTestModuleID_A_InCourseID_B = ScoresArray(0)
                                                        ElseIf ScoresArray.Count Mod 2 = Nothing Then
                                                            ' For an even count the two middle elements are
                                                            ' averaged. For sorted scores 55, 60, 70, 90, Count
                                                            ' is 4, Count / 2 is 2, and the indices 2 and 1 give
                                                            ' (70 + 60) / 2 = 65. The "/" operator yields a
                                                            ' Double, but for an even count it is always a whole
                                                            ' number, so the index is exact.
                                                            GetMedianScoreForTestModuleID_A_InCourseID_B = (ScoresArray(ScoresArray.Count / 2) + ScoresArray((ScoresArray.Count / 2) - 1)) / 2
                                                        Else
                                                            ' For an odd count the single middle element is
                                                            ' taken. For sorted scores 55, 60, 70, Count is 3,
                                                            ' (3 - 1) / 2 is 1, and index 1 gives 60.
                                                            GetMedianScoreForTestModuleID_A_InCourseID_B = ScoresArray((ScoresArray.Count - 1) / 2)
                                                        End If
                                                    Else
                                                        GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                    End If

                                                Else
                                                    GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                                End If
                                                ' The reader is only drained and closed here, after
                                                ' the median has been computed from the list, so the
                                                ' connection stays open through the whole loop.
                                                KnowledgeCentreDatabaseCommand.Dispose()
                                                KnowledgeCentreDatabaseDataReader.Close()
                                                KnowledgeCentreDatabaseConnection.Close()

                                            Else
                                                GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                            End If
                                        Else
                                            GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                        End If
                                    Else
                                        GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                    End If
                                Else
                                    GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                                End If
                            Else
                                GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                            End If
                        Else
                            GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                        End If
                    Else
                        GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                    End If
                Else
                    GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
                End If
            Else
                GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
            End If
        Else
            GetMedianScoreForTestModuleID_A_InCourseID_B = 0.0#
        End If

    End Function

    ''' <summary>
    ''' Returns the display title stored on the course-to-module join row for a module within a
    ''' course, or an empty string when any guard fails or the title is missing, null or empty.
    ''' Unlike the score functions, it does not check the module's mode.
    ''' </summary>
    Public Shared Function GetModuleDisplayTitleForModuleID_A_InCourseID_B(ByVal ReceivedModuleID As Integer, ByVal ReceivedCourseID As Integer) As String

        GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""

        If ReceivedModuleID <> Nothing Then
            If IsNumeric(ReceivedModuleID) = True Then
                If ReceivedModuleID > Nothing Then
                    If IsThereAKnowledgeCentreModuleWithModuleID(ReceivedModuleID) = True Then
                        If ReceivedCourseID <> Nothing Then
                            If IsNumeric(ReceivedCourseID) = True Then
                                If ReceivedCourseID > Nothing Then
                                    If IsThereAKnowledgeCentreCourseWithCourseID(ReceivedCourseID) = True Then
                                        ' The join row itself must exist before the title is read
                                        ' from it, so a module that is not attached to the course
                                        ' yields an empty string rather than an empty query
                                        ' result.
                                        If IsModuleID_A_JoinedToCourseID_B(ReceivedModuleID, ReceivedCourseID) = True Then
                                            ' This method opens a separate connection after the
                                            ' existence helpers have each opened and closed their
                                            ' own.
                                            Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                                            Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                                            KnowledgeCentreDatabaseConnection.Open()
                                            Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                                            ' The IDs are Integers concatenated as numeric
                                            ' literals. TOP 1 with no ORDER BY means that if
                                            ' several join rows exist for the same pair, which
                                            ' title is returned is left to the database.
                                            Dim SelectString As String = "SELECT TOP 1 [IT_LC3_COURSE_MODULE_JOIN].[display_title] FROM [IT_LC3_COURSE_MODULE_JOIN] WHERE [IT_LC3_COURSE_MODULE_JOIN].[course_id]=" & ReceivedCourseID & " AND [IT_LC3_COURSE_MODULE_JOIN].[module_id]=" & ReceivedModuleID
                                            KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                                            Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                                            KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                                            If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                                                KnowledgeCentreDatabaseDataReader.Read()
                                                ' A null title and an empty title both produce an
                                                ' empty string, so callers see only one "no title"
                                                ' value.
                                                If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("display_title")) = False Then
                                                    If KnowledgeCentreDatabaseDataReader.Item("display_title") <> Nothing Then
                                                        If KnowledgeCentreDatabaseDataReader.Item("display_title") <> "" Then
                                                            ' The column value is converted from Object to
                                                            ' String implicitly on assignment.
                                                            GetModuleDisplayTitleForModuleID_A_InCourseID_B = KnowledgeCentreDatabaseDataReader.Item("display_title")
                                                        Else
                                                            GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                                        End If
                                                    Else
                                                        GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                                    End If
                                                Else
                                                    GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                                End If
                                            Else
                                                GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                            End If
                                            ' The command, reader and connection are released only
                                            ' on the branch that created them.
                                            KnowledgeCentreDatabaseCommand.Dispose()
                                            KnowledgeCentreDatabaseDataReader.Close()
                                            KnowledgeCentreDatabaseConnection.Close()
                                        Else
                                            GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                        End If
                                    Else
                                        GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                    End If
                                Else
                                    GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                                End If
                            Else
                                GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                            End If
                        Else
                            GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                        End If
                    Else
                        GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                    End If
                Else
                    GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
                End If
            Else
                GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
            End If
        Else
            GetModuleDisplayTitleForModuleID_A_InCourseID_B = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the name of the group category with the given ID, or an empty string when the ID is
    ''' not positive, no such category exists, or its name is null or empty.
    ''' </summary>
    Public Shared Function GetNameForKnowledgeCentreGroupCategoryID(ByVal ReceivedGroupCategoryID As Integer) As String

        GetNameForKnowledgeCentreGroupCategoryID = ""

        ' Because Nothing is 0 for an Integer, these guards together allow only positive IDs
        ' through. The IsNumeric test is always True for an Integer argument.
        If ReceivedGroupCategoryID <> Nothing Then
            If IsNumeric(ReceivedGroupCategoryID) = True Then
                If ReceivedGroupCategoryID > Nothing Then
                    ' The existence check runs on its own connection first. An unknown ID
                    ' therefore returns an empty string without the name query being run.
                    If IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID(ReceivedGroupCategoryID) = True Then
                        Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                        Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                        KnowledgeCentreDatabaseConnection.Open()
                        Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                        ' The ID is concatenated into the SQL as an integer literal. TOP 1 keeps a
                        ' single row even if the ID were not unique.
                        Dim SelectString As String = "SELECT TOP 1 [IT_LC3_GROUP_CATEGORY].[name] FROM [IT_LC3_GROUP_CATEGORY] WHERE [IT_LC3_GROUP_CATEGORY].[group_category_id]=" & ReceivedGroupCategoryID
                        KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                        Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                        KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                        If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                            KnowledgeCentreDatabaseDataReader.Read()
                            ' A null name and an empty name both fall back to an empty string.
                            If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("name")) = False Then
                                If KnowledgeCentreDatabaseDataReader.Item("name") <> Nothing Then
                                    If KnowledgeCentreDatabaseDataReader.Item("name") <> "" Then
                                        GetNameForKnowledgeCentreGroupCategoryID = KnowledgeCentreDatabaseDataReader.Item("name")
                                    Else
                                        GetNameForKnowledgeCentreGroupCategoryID = ""
                                    End If
                                Else
                                    GetNameForKnowledgeCentreGroupCategoryID = ""
                                End If
                            Else
                                GetNameForKnowledgeCentreGroupCategoryID = ""
                            End If
                        Else
                            GetNameForKnowledgeCentreGroupCategoryID = ""
                        End If
                        ' Cleanup happens here only after the name has been copied into the return
                        ' value.
                        KnowledgeCentreDatabaseCommand.Dispose()
                        KnowledgeCentreDatabaseDataReader.Close()
                        KnowledgeCentreDatabaseConnection.Close()
                    Else
                        GetNameForKnowledgeCentreGroupCategoryID = ""
                    End If
                Else
                    GetNameForKnowledgeCentreGroupCategoryID = ""
                End If
            Else
                GetNameForKnowledgeCentreGroupCategoryID = ""
            End If
        Else
            GetNameForKnowledgeCentreGroupCategoryID = ""
        End If

    End Function

    ''' <summary>
    ''' Looks up the ID of a group category by name, ignoring letter case. It returns 0 when the
    ''' name is empty, no category matches, or the stored ID is not a positive number.
    ''' </summary>
    Public Shared Function GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName(ByVal ReceivedGroupCategoryName As String) As Integer

        ' For an Integer return type, Nothing is 0. Zero is therefore the "not found" value that
        ' callers must test for.
        GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing

        ' In Visual Basic a Nothing string compares equal to "", so the first test already rejects
        ' both null and empty names. The second test repeats that condition for an empty string.
        If ReceivedGroupCategoryName <> Nothing Then
            If ReceivedGroupCategoryName <> "" Then
                ' The existence test uses the same case-insensitive comparison as the query below,
                ' so passing it means the query should find a row.
                If IsThereAKnowledgeCentreGroupCategoryWithName(ReceivedGroupCategoryName) = True Then
                    Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                    Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                    KnowledgeCentreDatabaseConnection.Open()
                    Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                    ' Lowercasing both the stored name and the argument makes the match
                    ' case-insensitive. "Sales", "SALES" and "sales" all find the same category.
                    Dim SelectString As String = "SELECT TOP 1 [IT_LC3_GROUP_CATEGORY].[group_category_id] FROM [IT_LC3_GROUP_CATEGORY] WHERE LOWER([IT_LC3_GROUP_CATEGORY].[name]) = ?"
                    KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                    ' OleDb binds parameters by their position against the "?" marker. The name
                    ' "@name" does not take part in matching, and only the order in which
                    ' parameters are added matters.
                    KnowledgeCentreDatabaseCommand.Parameters.AddWithValue("@name", ReceivedGroupCategoryName.ToLower)
                    Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                    KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                    ' TOP 1 returns the first matching category. If two categories differ only in
                    ' letter case, which of them comes back is not fixed by the query.
                    If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                        KnowledgeCentreDatabaseDataReader.Read()
                        If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("group_category_id")) = False Then
                            If KnowledgeCentreDatabaseDataReader.Item("group_category_id") <> Nothing Then
                                If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("group_category_id")) = True Then
                                    ' A stored ID of 0 or below is treated as not found and
                                    ' returns 0, the same value as every other failure.
                                    If KnowledgeCentreDatabaseDataReader.Item("group_category_id") > 0 Then
                                        GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = KnowledgeCentreDatabaseDataReader.Item("group_category_id")
                                    Else
                                        GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                                    End If
                                Else
                                    GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                                End If
                            Else
                                GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                            End If
                        Else
                            GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                        End If
                    Else
                        GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                    End If
                    ' The connection opened for this lookup is closed here. The existence helper
                    ' above managed its own connection separately.
                    KnowledgeCentreDatabaseCommand.Dispose()
                    KnowledgeCentreDatabaseDataReader.Close()
                    KnowledgeCentreDatabaseConnection.Close()
                Else
                    GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
                End If
            Else
                GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
            End If
        Else
            GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName = Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up the ID of a group by name within one group category, ignoring letter case. It
    ''' returns 0 when the name is empty, the category ID is not positive or unknown, no group of
    ''' that name exists in the category, or the stored ID is not positive.
    ''' </summary>
    Public Shared Function GetGroupIDForGroupName_A_InGroupCategoryID_B(ByVal ReceivedGroupName As String, ByVal ReceivedGroupCategoryID As Integer) As Integer

        GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing

        ' A Nothing string compares equal to "", so both null and empty group names stop here.
        If ReceivedGroupName <> Nothing Then
            If ReceivedGroupName <> "" Then
                ' These tests let only positive category IDs through, because Nothing is 0 for an
                ' Integer.
                If ReceivedGroupCategoryID <> Nothing Then
                    If IsNumeric(ReceivedGroupCategoryID) = True Then
                        If ReceivedGroupCategoryID > Nothing Then
                            ' The category is checked first, then the group within it. The helper
                            ' for the group repeats the category check internally, so a valid call
                            ' runs both checks before the main query.
                            If IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID(ReceivedGroupCategoryID) = True Then
                                If IsThereAGroupWithGroupName_A_InGroupCategoryID_B(ReceivedGroupName, ReceivedGroupCategoryID) = True Then
                                    Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                                    Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                                    KnowledgeCentreDatabaseConnection.Open()
                                    Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                                    ' The name is passed as a positional parameter, while the
                                    ' category ID is concatenated as an integer literal. Only one
                                    ' "?" marker is present, so exactly one parameter must be
                                    ' added.
                                    Dim SelectString As String = "SELECT TOP 1 [IT_LC3_GROUP].[group_id] FROM [IT_LC3_GROUP] WHERE LOWER([IT_LC3_GROUP].[name]) = ? AND [IT_LC3_GROUP].[group_category_id]=" & ReceivedGroupCategoryID
                                    KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                                    ' The argument is lowercased to match LOWER() on the column,
                                    ' which makes group names compare case-insensitively within
                                    ' the category.
                                    KnowledgeCentreDatabaseCommand.Parameters.AddWithValue("@name", ReceivedGroupName.ToLower)
                                    Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                                    KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                                    If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                                        KnowledgeCentreDatabaseDataReader.Read()
                                        If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("group_id")) = False Then
                                            If KnowledgeCentreDatabaseDataReader.Item("group_id") <> Nothing Then
                                                If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("group_id")) = True Then
                                                    ' Only a positive stored group ID is returned.
                                                    ' Anything else gives 0, which callers cannot tell
                                                    ' apart from "no such group".
                                                    If KnowledgeCentreDatabaseDataReader.Item("group_id") > 0 Then
                                                        GetGroupIDForGroupName_A_InGroupCategoryID_B = KnowledgeCentreDatabaseDataReader.Item("group_id")
                                                    Else
                                                        GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                                    End If
                                                Else
                                                    GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                                End If
                                            Else
                                                GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                            End If
                                        Else
                                            GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                        End If
                                    Else
                                        GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                    End If
                                    ' All three objects are released only on the branch where they
                                    ' were created.
                                    KnowledgeCentreDatabaseCommand.Dispose()
                                    KnowledgeCentreDatabaseDataReader.Close()
                                    KnowledgeCentreDatabaseConnection.Close()
                                Else
                                    GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                                End If
                            Else
                                GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                            End If
                        Else
                            GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                        End If
                    Else
                        GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                    End If
                Else
                    GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
                End If
            Else
                GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
            End If
        Else
            GetGroupIDForGroupName_A_InGroupCategoryID_B = Nothing
        End If

    End Function

    ''' <summary>
    ''' Reports whether a group with the given name, ignoring letter case, exists inside the given
    ''' group category. It returns False for an empty name, a non-positive or unknown category ID,
    ''' or a zero match count. GetGroupIDForGroupName_A_InGroupCategoryID_B relies on it before
    ''' running its own lookup.
    ''' </summary>
    Public Shared Function IsThereAGroupWithGroupName_A_InGroupCategoryID_B(ByVal ReceivedGroupName As String, ByVal ReceivedGroupCategoryID As Integer) As Boolean

        ' Nothing assigned to a Boolean is False, so the default result is False.
        IsThereAGroupWithGroupName_A_InGroupCategoryID_B = Nothing

        If ReceivedGroupName <> Nothing Then
            If ReceivedGroupName <> "" Then
                If ReceivedGroupCategoryID <> Nothing Then
                    If IsNumeric(ReceivedGroupCategoryID) = True Then
                        If ReceivedGroupCategoryID > Nothing Then
                            ' An unknown category returns False without the group query being run.
                            If IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID(ReceivedGroupCategoryID) = True Then
                                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                                Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                                KnowledgeCentreDatabaseConnection.Open()
                                Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                                ' COUNT(*) with no GROUP BY always returns exactly one row, even
                                ' when nothing matches. HasRows is therefore True whenever the
                                ' query runs, and the answer depends on the count value.
                                Dim SelectString As String = "SELECT COUNT(*) AS [MatchingKnowledgeCentreGroupCount] FROM [IT_LC3_GROUP] WHERE LOWER([IT_LC3_GROUP].[name]) = ? AND [IT_LC3_GROUP].[group_category_id]=" & ReceivedGroupCategoryID
                                KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                                ' The lowercased argument fills the single "?" marker by position
                                ' and is compared against the lowercased stored name.
                                KnowledgeCentreDatabaseCommand.Parameters.AddWithValue("@name", ReceivedGroupName.ToLower)
                                Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                                KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                                If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                                    KnowledgeCentreDatabaseDataReader.Read()
                                    If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCount")) = False Then
                                        ' A count of 0 compares equal to Nothing here. When no
                                        ' group matches, control takes this test's Else branch and
                                        ' returns False before the "> 0" test is ever reached.
                                        If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCount") <> Nothing Then
                                            If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCount")) = True Then
                                                ' Any count of 1 or more gives True. Duplicate group
                                                ' names in the same category are not distinguished.
                                                If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCount") > 0 Then
                                                    IsThereAGroupWithGroupName_A_InGroupCategoryID_B = True
                                                Else
                                                    IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                                                End If
                                            Else
                                                IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                                            End If
                                        Else
                                            IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                                        End If
                                    Else
                                        IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                                    End If
                                Else
                                    IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                                End If
                                ' The existence result has already been stored before these
                                ' objects are released.
                                KnowledgeCentreDatabaseCommand.Dispose()
                                KnowledgeCentreDatabaseDataReader.Close()
                                KnowledgeCentreDatabaseConnection.Close()
                            Else
                                IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                            End If
                        Else
                            IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                        End If
                    Else
                        IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                    End If
                Else
                    IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
                End If
            Else
                IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
            End If
        Else
            IsThereAGroupWithGroupName_A_InGroupCategoryID_B = False
        End If

    End Function

    ''' <summary>
    ''' Reports whether a group category row with the given ID exists. It returns False for a
    ''' non-positive ID or when no row matches. The name and group lookups above call it before
    ''' querying.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID(ByVal ReceivedGroupCategoryID As Integer) As Boolean

        IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = Nothing

        ' Only positive IDs get through: the first test rejects 0, which is what Nothing means for
        ' an Integer, and the third rejects negatives.
        If ReceivedGroupCategoryID <> Nothing Then
            If IsNumeric(ReceivedGroupCategoryID) = True Then
                If ReceivedGroupCategoryID > Nothing Then
                    Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                    Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                    KnowledgeCentreDatabaseConnection.Open()
                    Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                    ' The ID is concatenated as an integer literal. COUNT(*) always yields one
                    ' row, so the count decides the answer.
                    Dim SelectString As String = "SELECT COUNT(*) AS [MatchingKnowledgeCentreGroupCategoryCount] FROM [IT_LC3_GROUP_CATEGORY] WHERE [IT_LC3_GROUP_CATEGORY].[group_category_id]=" & ReceivedGroupCategoryID
                    KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                    Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                    KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                    If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                        KnowledgeCentreDatabaseDataReader.Read()
                        If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount")) = False Then
                            ' A count of 0 equals Nothing and falls to False through this test's
                            ' Else branch.
                            If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount") <> Nothing Then
                                If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount")) = True Then
                                    ' Any count of 1 or more yields True.
                                    If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount") > 0 Then
                                        IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = True
                                    Else
                                        IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                                    End If
                                Else
                                    IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                                End If
                            Else
                                IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                            End If
                        Else
                            IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                        End If
                    Else
                        IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                    End If
                    ' The command, reader and connection are released before the Boolean result is
                    ' returned.
                    KnowledgeCentreDatabaseCommand.Dispose()
                    KnowledgeCentreDatabaseDataReader.Close()
                    KnowledgeCentreDatabaseConnection.Close()
                Else
                    IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
                End If
            Else
                IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
            End If
        Else
            IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID = False
        End If

    End Function

    ''' <summary>
    ''' Reports whether any group category has the given name, ignoring letter case, and returns
    ''' False for a null or empty name or when no category matches.
    ''' GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName calls it before fetching the ID.
    ''' </summary>
    Public Shared Function IsThereAKnowledgeCentreGroupCategoryWithName(ByVal ReceivedGroupCategoryName As String) As Boolean

        IsThereAKnowledgeCentreGroupCategoryWithName = Nothing

        ' A Nothing string compares equal to "", so a null name and an empty name are both
        ' rejected before any connection is opened.
        If ReceivedGroupCategoryName <> Nothing Then
            If ReceivedGroupCategoryName <> "" Then
                Dim KnowledgeCentreDatabaseAPIGlobalConnectionString As String = GetKnowledgeCentreDatabaseAPIGlobalConnectionString()
                Dim KnowledgeCentreDatabaseConnection As New System.Data.OleDb.OleDbConnection(KnowledgeCentreDatabaseAPIGlobalConnectionString)
                KnowledgeCentreDatabaseConnection.Open()
                Dim KnowledgeCentreDatabaseCommand As System.Data.OleDb.OleDbCommand
                ' This count uses the same LOWER() comparison as the ID lookup, so the two
                ' functions agree on which names match.
                Dim SelectString As String = "SELECT COUNT(*) AS [MatchingKnowledgeCentreGroupCategoryCount] FROM [IT_LC3_GROUP_CATEGORY] WHERE LOWER([IT_LC3_GROUP_CATEGORY].[name]) = ?"
                KnowledgeCentreDatabaseCommand = New OleDb.OleDbCommand(SelectString, KnowledgeCentreDatabaseConnection)
                ' The lowercased name is bound by position to the single "?" marker. The "@name"
                ' label plays no part in binding.
                KnowledgeCentreDatabaseCommand.Parameters.AddWithValue("@name", ReceivedGroupCategoryName.ToLower)
                Dim KnowledgeCentreDatabaseDataReader As System.Data.OleDb.OleDbDataReader
                KnowledgeCentreDatabaseDataReader = KnowledgeCentreDatabaseCommand.ExecuteReader
                ' COUNT(*) always returns one row, so this branch is taken whenever the query
                ' succeeds. A name with no match reaches False through the "<> Nothing" test,
                ' because a count of 0 equals Nothing.
                If KnowledgeCentreDatabaseDataReader.HasRows = True Then
                    KnowledgeCentreDatabaseDataReader.Read()
                    If IsDBNull(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount")) = False Then
                        If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount") <> Nothing Then
                            If IsNumeric(KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount")) = True Then
                                ' A count of 1 or more gives True, whether one category or several
                                ' share the name apart from letter case.
                                If KnowledgeCentreDatabaseDataReader.Item("MatchingKnowledgeCentreGroupCategoryCount") > 0 Then
                                    IsThereAKnowledgeCentreGroupCategoryWithName = True
                                Else
                                    IsThereAKnowledgeCentreGroupCategoryWithName = False
                                End If
                            Else
                                IsThereAKnowledgeCentreGroupCategoryWithName = False
                            End If
                        Else
                            IsThereAKnowledgeCentreGroupCategoryWithName = False
                        End If
                    Else
                        IsThereAKnowledgeCentreGroupCategoryWithName = False
                    End If
                Else
                    IsThereAKnowledgeCentreGroupCategoryWithName = False
                End If
                ' The connection opened for this check is closed here, so callers that run this
                ' check before their own query do not hold two connections open at once.
                KnowledgeCentreDatabaseCommand.Dispose()
                KnowledgeCentreDatabaseDataReader.Close()
                KnowledgeCentreDatabaseConnection.Close()
            Else
                IsThereAKnowledgeCentreGroupCategoryWithName = False
            End If
        Else
            IsThereAKnowledgeCentreGroupCategoryWithName = False
        End If

    End Function

End Class
