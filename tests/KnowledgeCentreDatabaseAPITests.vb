Imports API = KnowledgeCentreDatabaseAPI

<Assembly: TestFramework("KnowledgeCentreTestFramework", "IMSManifestGenerator.Tests")>

''' <summary>
''' xunit's own framework, which first gives System.Web its encoder: under Mono the first
''' HtmlEncode, whichever test makes it, otherwise looks the encoder up through System.Web's
''' configuration, which then takes over from this assembly's config and loses its appSettings.
''' </summary>
Public Class KnowledgeCentreTestFramework
    Inherits Sdk.XunitTestFramework

    ''' <summary>
    ''' xunit builds this class, named by the TestFramework attribute above, before it runs any
    ''' test, so the encoder is in place before the first HtmlEncode.
    ''' </summary>
    Public Sub New(ByVal MessageSink As Abstractions.IMessageSink)
        MyBase.New(MessageSink)
        System.Web.Util.HttpEncoder.Current = New System.Web.Util.HttpEncoder()
    End Sub

End Class

''' <summary>
''' Makes the SQLite database named in this assembly's config from the shipped schema and
''' KnowledgeCentreTestData.sql, once for all the tests below.
''' </summary>
Public Class KnowledgeCentreDatabase

    Public Sub New()
        ' The connection string comes from this assembly's appSettings, and its Data Source is the
        ' database file.
        Dim ConnectionString As String = Configuration.ConfigurationManager.AppSettings("KnowledgeCentreDatabaseAPIGlobalConnectionString")
        ' Deleting the file first means each run starts from the schema and seed data only, not
        ' from rows an earlier run added.
        IO.File.Delete(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(ConnectionString).DataSource)
        Dim TestFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Using Connection As New Mono.Data.Sqlite.SqliteConnection(ConnectionString)
            Connection.Open()
            ' The schema file must run before the test data that fills its tables. Each file's
            ' whole text goes in as one command.
            For Each SQLFile As String In {"KnowledgeCentreDatabase.sql", "KnowledgeCentreTestData.sql"}
                Using Command As New Mono.Data.Sqlite.SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(TestFolder, SQLFile)), Connection)
                    Command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

End Class

''' <summary>
''' The library's lookups, one test a group of jobs, on the rows of KnowledgeCentreTestData.sql.
''' </summary>
Public Class KnowledgeCentreDatabaseAPITests
    Implements IClassFixture(Of KnowledgeCentreDatabase)

    <Fact>
    Public Sub LooksUpUsers()
        ' User 1 is a live admin with central access, and user 2 is neither live nor allowed
        ' central access. Email lookups ignore case, as the mixed-case addresses show.
        Assert.Equal("Ann", API.GetForenameForKnowledgeCentreUserID(1))
        Assert.Equal("Smith", API.GetSurnameForKnowledgeCentreUserID(1))
        Assert.Equal("Ann.Smith@Example.com", API.GetEmailAddressForKnowledgeCentreUserID(1))
        Assert.Equal("asmith", API.GetLoginForKnowledgeCentreUserID(1))
        Assert.Equal("pw1", API.GetPasswordForKnowledgeCentreUserID(1))
        Assert.Equal("E100", API.GetEmpIDForKnowledgeCentreUserID(1))
        Assert.Equal("ADMIN", API.GetUserTypeCodeForKnowledgeCentreUserID(1))
        Assert.True(API.GetLiveStatusForKnowledgeCentreUserID(1))
        Assert.False(API.GetLiveStatusForKnowledgeCentreUserID(2))
        Assert.True(API.GetCanAccessCentralStatusForKnowledgeCentreUserID(1))
        Assert.False(API.GetCanAccessCentralStatusForKnowledgeCentreUserID(2))
        Assert.True(API.IsThereAKnowledgeCentreUserWithUserID(2))
        Assert.False(API.IsThereAKnowledgeCentreUserWithUserID(99))
        Assert.True(API.IsThereAKnowledgeCentreUserWithEmailAddress("ANN.SMITH@example.com"))
        Assert.False(API.IsThereAKnowledgeCentreUserWithEmailAddress("nobody@example.com"))
        Assert.Equal(1, API.GetUserIDForKnowledgeCentreUserWithEmailAddress("ann.smith@EXAMPLE.com"))
        ' User type codes are looked up by code, and "guest" has no row.
        Assert.True(API.IsThereAKnowledgeCentreUserTypeWithUserTypeCode("Learner"))
        Assert.False(API.IsThereAKnowledgeCentreUserTypeWithUserTypeCode("guest"))
    End Sub

    <Fact>
    Public Sub LooksUpCourses()
        ' Course 101 exists with status DRAFT, and course 102 has no row.
        Assert.Equal("Fire Safety", API.GetTitleForKnowledgeCentreCourseID(100))
        Assert.Equal("About fire", API.GetDescriptionForKnowledgeCentreCourseID(100))
        Assert.Equal("DRAFT", API.GetCourseStatusCodeForKnowledgeCentreCourseID(101))
        Assert.True(API.IsThereAKnowledgeCentreCourseWithCourseID(101))
        Assert.False(API.IsThereAKnowledgeCentreCourseWithCourseID(102))
    End Sub

    <Fact>
    Public Sub LooksUpEnrolments()
        Assert.Equal(100, API.GetCourseIDForCourseUserJoinID(500))
        Assert.Equal(1, API.GetUserIDForCourseUserJoinID(500))
        ' A course and user pair with no join gives 0 rather than an error.
        Assert.Equal(500, API.GetCourseUserJoinIDForCourseID_A_AndUserID_B(100, 1))
        Assert.Equal(0, API.GetCourseUserJoinIDForCourseID_A_AndUserID_B(101, 2))
        Assert.Equal("COMPLETE", API.GetCourseProgressStatusCodeForCourseUserJoinID(500))
        Assert.Equal(New Date(2024, 1, 2, 3, 4, 5), API.GetDateAssignedForCourseUserJoinID(500))
        Assert.Equal(New Date(2024, 1, 3, 9, 0, 0), API.GetDateStartedForCourseUserJoinID(500))
        Assert.Equal(New Date(2024, 1, 4, 10, 0, 0), API.GetDateLastVisitedForCourseUserJoinID(500))
        Assert.Equal(New Date(2024, 1, 5, 11, 0, 0), API.GetDateCompletedForCourseUserJoinID(500))
        ' A missing completion date comes back as Date.MinValue.
        Assert.Equal(Date.MinValue, API.GetDateCompletedForCourseUserJoinID(501))
        Assert.True(API.GetPassedFlagForCourseUserJoinID(500))
        Assert.False(API.GetPassedFlagForCourseUserJoinID(501))
        Assert.True(API.IsThereACourseUserJoinWithCourseUserJoinID(504))
        Assert.True(API.IsUserID_A_AssignedToCourseID_B(1, 101))
        Assert.False(API.IsUserID_A_AssignedToCourseID_B(2, 101))

        ' Each array is in user order 1, 2, 3, and the four status counts add up to each user's
        ' total. User 1 has 2 = 0 not started + 1 in progress + 1 completed + 0 archived. User 2
        ' has 1 archived, and user 3 matches user 1.
        Assert.Equal({2, 1, 2}, {1, 2, 3}.Select(Function(UserID) API.GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID(UserID)).ToArray())
        Assert.Equal({0, 0, 0}, {1, 2, 3}.Select(Function(UserID) API.GetNumberOfCoursesAssignedAndNotStartedForKnowledgeCentreUserID(UserID)).ToArray())
        Assert.Equal({1, 0, 1}, {1, 2, 3}.Select(Function(UserID) API.GetNumberOfCoursesAssignedAndInProgressForKnowledgeCentreUserID(UserID)).ToArray())
        Assert.Equal({1, 0, 1}, {1, 2, 3}.Select(Function(UserID) API.GetNumberOfCoursesAssignedAndCompletedForKnowledgeCentreUserID(UserID)).ToArray())
        Assert.Equal({0, 1, 0}, {1, 2, 3}.Select(Function(UserID) API.GetNumberOfCoursesAssignedAndArchivedForKnowledgeCentreUserID(UserID)).ToArray())
    End Sub

    <Fact>
    Public Sub SelfAssignsAUserOnceAndOnlyToWhatExists()
        ' The fixture's database is built once and shared by every test in this class, so the join
        ' made here for user 4 and course 100 stays for the rest of the run. No other test here
        ' counts user 4's enrolments.
        Assert.True(API.SelfAssignUserID_A_ToCourseID_B(4, 100))
        Dim JoinID As Integer = API.GetCourseUserJoinIDForCourseID_A_AndUserID_B(100, 4)
        Assert.True(JoinID > 0)
        Assert.Equal("ASSIGNED", API.GetCourseProgressStatusCodeForCourseUserJoinID(JoinID))
        ' Only the date part is compared, so the time of day of the assignment does not matter.
        Assert.Equal(Date.Today, API.GetDateAssignedForCourseUserJoinID(JoinID).Date)
        Assert.Equal(1, API.GetNumberOfCoursesAssignedAndNotStartedForKnowledgeCentreUserID(4))

        ' Assigning the same pair again still returns True but adds no second join: the total
        ' stays 1 and the join ID is unchanged.
        Assert.True(API.SelfAssignUserID_A_ToCourseID_B(4, 100))
        Assert.Equal(1, API.GetTotalNumberOfCoursesAssignedToKnowledgeCentreUserID(4))
        Assert.Equal(JoinID, API.GetCourseUserJoinIDForCourseID_A_AndUserID_B(100, 4))

        ' An unknown user or an unknown course returns False.
        Assert.False(API.SelfAssignUserID_A_ToCourseID_B(99, 100))
        Assert.False(API.SelfAssignUserID_A_ToCourseID_B(4, 999))
    End Sub

    <Fact>
    Public Sub LooksUpGroupsAndCategories()
        ' Group and category names match ignoring case. A group name is looked up within one
        ' category, so category 31 does not find it.
        Assert.True(API.IsThereAKnowledgeCentreGroupWithGroupID(20))
        Assert.Equal("Fire Wardens", API.GetNameForKnowledgeCentreGroupID(20))
        Assert.True(API.IsUserID_A_AMemberOfGroupID_B(2, 20))
        Assert.False(API.IsUserID_A_AMemberOfGroupID_B(4, 20))
        ' Total users equal active plus inactive: 3 = 2 + 1 for group 20.
        Assert.Equal(3, API.GetTotalNumberOfUsersInKnowledgeCentreGroupID(20))
        Assert.Equal(2, API.GetNumberOfActiveUsersInKnowledgeCentreGroupID(20))
        Assert.Equal(1, API.GetNumberOfInactiveUsersInKnowledgeCentreGroupID(20))
        Assert.Equal("Safety", API.GetNameForKnowledgeCentreGroupCategoryID(30))
        Assert.Equal(30, API.GetGroupCategoryIDForKnowledgeCentreGroupCategoryWithName("SAFETY"))
        Assert.True(API.IsThereAKnowledgeCentreGroupCategoryWithGroupCategoryID(30))
        Assert.True(API.IsThereAKnowledgeCentreGroupCategoryWithName("safety"))
        Assert.False(API.IsThereAKnowledgeCentreGroupCategoryWithName("Health"))
        Assert.Equal(20, API.GetGroupIDForGroupName_A_InGroupCategoryID_B("fire wardens", 30))
        Assert.True(API.IsThereAGroupWithGroupName_A_InGroupCategoryID_B("Fire Wardens", 30))
        Assert.False(API.IsThereAGroupWithGroupName_A_InGroupCategoryID_B("Fire Wardens", 31))
    End Sub

    <Fact>
    Public Sub LooksUpOrganisations()
        Assert.True(API.IsThereAKnowledgeCentreOrganisationWithOrganisationID(10))
        Assert.False(API.IsThereAKnowledgeCentreOrganisationWithOrganisationID(12))
        Assert.Equal("Acme", API.GetNameForKnowledgeCentreOrganisationID(10))
        ' The same split holds for organisation 10: 2 = 1 + 1.
        Assert.Equal(2, API.GetTotalNumberOfUsersInKnowledgeCentreOrganisationID(10))
        Assert.Equal(1, API.GetNumberOfActiveUsersInKnowledgeCentreOrganisationID(10))
        Assert.Equal(1, API.GetNumberOfInactiveUsersInKnowledgeCentreOrganisationID(10))
    End Sub

    <Fact>
    Public Sub LooksUpModulesAndResources()
        Assert.True(API.IsThereAKnowledgeCentreModuleWithModuleID(200))
        Assert.True(API.IsThereAKnowledgeCentreResourceWithResourceID(300))
        Assert.False(API.IsThereAKnowledgeCentreResourceWithResourceID(301))
        Assert.Equal("Fire Test", API.GetModuleTitleForKnowledgeCentreModuleID(200))
        Assert.Equal("Test of fire", API.GetDescriptionForKnowledgeCentreModuleID(200))
        Assert.Equal("test", API.GetModuleModeCodeForKnowledgeCentreModuleID(200))
        ' The stored MFO text is returned as it stands.
        Assert.Equal("[Module]", API.GetSeminarModuleMFOForKnowledgeCentreModuleID(201))
        Assert.True(API.IsModuleID_A_JoinedToCourseID_B(200, 100))
        Assert.False(API.IsModuleID_A_JoinedToCourseID_B(201, 100))
        Assert.True(API.IsResourceID_A_JoinedToCourseID_B(300, 100))
        Assert.False(API.IsResourceID_A_JoinedToCourseID_B(300, 101))
        ' The display title belongs to the module's place in a course, so it differs from the
        ' module's own title, "Fire Test".
        Assert.Equal("Final Test", API.GetModuleDisplayTitleForModuleID_A_InCourseID_B(200, 100))
    End Sub

    <Fact>
    Public Sub LooksUpResults()
        Assert.True(API.IsThereACourseUserResultWithCourseUserResultID(600))
        Assert.Equal("MODULE", API.GetItemTypeForCourseUserResultID(600))
        Assert.Equal(200, API.GetModuleIDForCourseUserResultID(600))
        ' Result 605 carries a resource and no module, so its module ID is 0; result 600 carries a
        ' module, so its resource ID is 0.
        Assert.Equal(0, API.GetModuleIDForCourseUserResultID(605))
        Assert.Equal(300, API.GetResourceIDForCourseUserResultID(605))
        Assert.Equal(0, API.GetResourceIDForCourseUserResultID(600))
        Assert.Equal(500, API.GetCourseUserJoinIDForCourseUserResultID(605))
        Assert.Equal("usage data", API.GetSeminarUsageDataForCourseUserResultID(600))
        ' Missing usage data comes back as the empty string.
        Assert.Equal("", API.GetSeminarUsageDataForCourseUserResultID(601))
        Assert.True(API.IsThereACourseUserCertificateCopyWithCourseUserCertificateCopyID(700))
        Assert.False(API.IsThereACourseUserCertificateCopyWithCourseUserCertificateCopyID(701))
    End Sub

    <Fact>
    Public Sub ScoresCountOnlyPassedCompletedResultsOfFinishedEnrolments()
        'Module 200 in course 100: 80 and two 90s count; a failed 40 and a 100 in a PROGRESS join do not
        Assert.Equal(86.67, API.GetAverageScoreForTestModuleID_A_InCourseID_B(200, 100))
        ' The mode is 90, which occurs twice, and the median of 80, 90, 90 is the middle value,
        ' 90. The average above is (80 + 90 + 90) / 3 = 86.666..., given to two places.
        Assert.Equal(90.0, API.GetModalScoreForTestModuleID_A_InCourseID_B(200, 100))
        Assert.Equal(90.0, API.GetMedianScoreForTestModuleID_A_InCourseID_B(200, 100))
        'Module 202: 70 and 81 tie, the higher is the mode and the median is their mean
        Assert.Equal(81.0, API.GetModalScoreForTestModuleID_A_InCourseID_B(202, 100))
        ' The median of an even count is the mean of the middle two: (70 + 81) / 2 = 75.5.
        Assert.Equal(75.5, API.GetMedianScoreForTestModuleID_A_InCourseID_B(202, 100))
        'Module 201 is not a test
        Assert.Equal(0.0, API.GetAverageScoreForTestModuleID_A_InCourseID_B(201, 100))
    End Sub

    <Fact>
    Public Sub NullValuesMissingRowsAndNonPositiveIdsGiveTheEmptyAnswer()
        ' Null columns give the empty string or False, and a missing row gives the empty string or
        ' Date.MinValue. A zero or negative ID gives the same empty answer, including False from
        ' self-assign.
        Assert.Equal("", API.GetForenameForKnowledgeCentreUserID(4))
        Assert.Equal("", API.GetUserTypeCodeForKnowledgeCentreUserID(4))
        Assert.False(API.GetLiveStatusForKnowledgeCentreUserID(4))
        Assert.Equal("", API.GetDescriptionForKnowledgeCentreModuleID(202))
        Assert.Equal("", API.GetSurnameForKnowledgeCentreUserID(99))
        Assert.Equal(Date.MinValue, API.GetDateStartedForCourseUserJoinID(999))
        Assert.Equal("", API.GetForenameForKnowledgeCentreUserID(0))
        Assert.Equal("", API.GetNameForKnowledgeCentreGroupID(-1))
        Assert.Equal(0, API.GetCourseIDForCourseUserJoinID(-500))
        Assert.False(API.IsThereAKnowledgeCentreCourseWithCourseID(0))
        Assert.False(API.SelfAssignUserID_A_ToCourseID_B(-1, 100))
    End Sub

    <Fact>
    Public Sub RefusesInvalidEmailAddressesBeforeLookingThemUp()
        ' The address check refuses each of these, so both lookups give the empty answer: False
        ' and 0.
        For Each BadAddress As String In {"", "a@b.c", "bob@@example.com", "bob@example.c0m", "bob.@example.com", "bob+x@example.com", "bob@example."}
            Assert.False(API.IsThereAKnowledgeCentreUserWithEmailAddress(BadAddress), BadAddress)
            Assert.Equal(0, API.GetUserIDForKnowledgeCentreUserWithEmailAddress(BadAddress))
        Next
        ' A well-formed address still finds its user.
        Assert.Equal(2, API.GetUserIDForKnowledgeCentreUserWithEmailAddress("bob@example.com"))
        'An "_" in an address matches only itself, not the other user's "1" in its place
        Assert.Equal(6, API.GetUserIDForKnowledgeCentreUserWithEmailAddress("dan_lee@example.com"))
    End Sub

    <Fact>
    Public Sub ReadsAnElementOfATextCodeFromATextConfig()
        ' The two text elements differ only in the case of their code, and the first one in the
        ' file is the one read.
        Dim TextConfig As String = "<root><text code=""intro""><title> Welcome </title><body>Hi</body></text><text code=""Intro""><body>Second</body></text></root>"
        ' The code is trimmed and matched ignoring case, the element name is matched ignoring
        ' case, and the value comes back trimmed.
        Assert.Equal("Welcome", API.GetElement_A_FromTextCode_B_FromTextConfigFileString_C("Title", " INTRO ", TextConfig))
        Assert.Equal("Hi", API.GetElement_A_FromTextCode_B_FromTextConfigFileString_C("body", "intro", TextConfig))
        ' An unknown code gives Nothing, and so does text that is not well-formed XML.
        Assert.Null(API.GetElement_A_FromTextCode_B_FromTextConfigFileString_C("body", "outro", TextConfig))
        Assert.Null(API.GetElement_A_FromTextCode_B_FromTextConfigFileString_C("body", "intro", "<root><text"))
    End Sub

End Class
