Imports System.Xml
Imports LANVATEC

''' <summary>
''' The element order, the optional elements left out and the number and date forms that the GetXML
''' methods write, which the schema checks every student against.
''' </summary>
Public Class XmlTests

    ''' <summary>
    ''' xUnit makes a new instance for every test, so each test builds its elements from a fresh
    ''' document.
    ''' </summary>
    Private ReadOnly Doc As New XmlDocument

    Private Shared Function Names(el As XmlElement) As String
        ' The child names are comma-joined in document order, so each assertion checks both which
        ' elements appear and their order.
        Return String.Join(",", el.ChildNodes.Cast(Of XmlNode).Select(Function(n) n.Name))
    End Function

    <Fact>
    Public Sub PersonalCoreAndDemographicsLeaveOutEmptyOptionalElements()
        ' From the two cases here, the arguments run UIC, last, first, middle, suffix, date of
        ' birth, multiple birth order, gender. Empty middle, suffix and birth order are left out.
        ' The empty PreviousLastName entry is skipped, so two of the three are written, after
        ' Gender.
        Dim core As New PersonalCoreClass("UIC0000001", "Last", "First", "", "", "2000-01-01", "", "F")
        core.PreviousLastName = {"Old", "", "Older"}.ToList
        Assert.Equal("UIC,LastName,FirstName,DateOfBirth,Gender,PreviousLastName,PreviousLastName", Names(core.GetXML(Doc)))
        core = New PersonalCoreClass("UIC0000001", "Last", "First", "M", "Jr", "2000-01-01", "2", "F")
        Assert.Equal("UIC,LastName,FirstName,MiddleName,StudentSuffix,DateOfBirth,MultipleBirthOrder,Gender", Names(core.GetXML(Doc)))

        ' With every value empty, EntryDate, LocalStudentId, EthnicityCode and RaceCode are still
        ' written as empty elements. StateProvinceCode, CTE, MilitaryStatus and CohortExclusion
        ' appear only when they have a value.
        Dim demographics As New StudentDemographicsClass("", "", "", "", "", "", "", "")
        Assert.Equal("EntryDate,LocalStudentId,EthnicityCode,RaceCode", Names(demographics.GetXML(Doc)))
        demographics = New StudentDemographicsClass("2020-08-21", "1", "N", "2", "MI", "Y", "N", "N")
        Assert.Equal("EntryDate,LocalStudentId,EthnicityCode,RaceCode,StateProvinceCode,CTE,MilitaryStatus,CohortExclusion", Names(demographics.GetXML(Doc)))
    End Sub

    <Fact>
    Public Sub AwardNormalizesItsDateAndWritesEveryDegreeCIPCode()
        ' A date with a time is cut to its yyyy-MM-dd form, and text that is not a date is written
        ' unchanged. Unlike PreviousLastName, an empty DegreeCIPCode entry is still written.
        Dim award As New AcademicAwardClass("ASSOCIATE1", "2021-05-11 13:45", "Associate of Arts")
        award.DegreeCIPCode = {""}.ToList
        Dim el = award.GetXML(Doc)
        Assert.Equal("AcademicAwardLevel,AcademicAwardDate,AcademicAwardTitle,DegreeCIPCode", Names(el))
        Assert.Equal("2021-05-11", el("AcademicAwardDate").InnerText)
        Assert.Equal("", el("DegreeCIPCode").InnerText)
        Assert.Equal("not a date", New AcademicAwardClass("A", "not a date", "T").GetXML(Doc)("AcademicAwardDate").InnerText)
    End Sub

    <Fact>
    Public Sub SessionOrderSpecialPopulationsAndGradePointAverages()
        ' "A;B" splits on ";" into two SpecialPopulations elements. Residency and special
        ' populations come before the session dates in the output although the constructor takes
        ' the dates first. The averages are written to two places: "3.125" gives "3.13", and the
        ' non-numeric "x" gives "0.00".
        Dim session As New AcademicSessionClass("2021-01-10", "2021-05-10", "Spring", "SEM", "IND", "A;B", "Y", "", "Y", "FR", "", "FT", "", "3.125", "x")
        session.AcademicProgram.Add(New AcademicProgramClass("", "MAJ", "Liberal Arts"))
        session.Course.Add(New CourseClass)
        Dim el = session.GetXML(Doc)
        Assert.Equal("ResidencyStatusCode,SpecialPopulations,SpecialPopulations,PellGrant,SessionStartDate,SessionEndDate,SessionName,SessionType," &
                     "DegreeOrCertificateSeekingStudent,StudentLevel,PostsecondaryEnrollmentType,HighSchoolStudent," &
                     "AcademicSessionGradePointAverage,CumulativeGradePointAverage,AcademicProgram,Course", Names(el))
        Assert.Equal("3.13", el("AcademicSessionGradePointAverage").InnerText)
        Assert.Equal("0.00", el("CumulativeGradePointAverage").InnerText)
        ' The program was built with an empty first value, and no element is written for it.
        Assert.Equal("AcademicProgramType,AcademicProgramName", Names(el("AcademicProgram")))

        ' Eight values are more than the schema allows, so none is written.
        session.SpecialPopulations = "A;B;C;D;E;F;G;H"
        Assert.Null(session.GetXML(Doc)("SpecialPopulations"))
        ' Seven values is the most that is written, and then every one of them is.
        session.SpecialPopulations = "A;B;C;D;E;F;G"
        Assert.Equal(7, session.GetXML(Doc).GetElementsByTagName("SpecialPopulations").Count)
    End Sub

    <Fact>
    Public Sub CourseOrderOptionalElementsAndNumbers()
        ' An empty credit attempted is written as "0.00", and "3" earned becomes "3.00". Each
        ' entry in the CourseCreditBasis list becomes its own element, placed after CourseTitle.
        Dim course As New CourseClass("2021-01-11", "2021-05-09", "ENG", "101", "", "", "Composition I", "", "3", "P", "", "4PT", "", "")
        course.CourseCreditBasis = {"CR", "AU"}.ToList
        Dim el = course.GetXML(Doc)
        Assert.Equal("CourseStartDate,CourseEndDate,CourseSubjectAbbreviation,CourseNumber,CourseTitle,CourseCreditBasis,CourseCreditBasis," &
                     "CourseCreditAttempted,CourseCreditEarned,CourseAcademicGradeStatusCode,CourseAcademicGradeScaleCode", Names(el))
        Assert.Equal("0.00", el("CourseCreditAttempted").InnerText)
        Assert.Equal("3.00", el("CourseCreditEarned").InnerText)

        ' Every optional element has a value here, so all of them appear. Credit attempted keeps
        ' four places ("3.12345" gives "3.1235"), while the grade and contact hours get two.
        course = New CourseClass("2021-01-11", "2021-05-09", "ENG", "101", "01", "23.0101", "Composition I", "3.12345", "3", "P", "85", "100", "B", "45")
        el = course.GetXML(Doc)
        Assert.Equal("CourseStartDate,CourseEndDate,CourseSubjectAbbreviation,CourseNumber,CourseSectionNumber,CourseCIPCode,CourseTitle," &
                     "CourseCreditAttempted,CourseCreditEarned,CourseAcademicGradeStatusCode,CourseAcademicGrade,CourseAcademicGradeScaleCode," &
                     "AcademicLetterGrade,ContactHours", Names(el))
        Assert.Equal("3.1235", el("CourseCreditAttempted").InnerText)
        Assert.Equal("85.00", el("CourseAcademicGrade").InnerText)
        Assert.Equal("45.00", el("ContactHours").InnerText)
    End Sub

    <Fact>
    Public Sub AcademicRecordWritesAwardsBeforeSessions()
        ' The session is added first, yet the award is written first, so the order comes from
        ' GetXML and not from the order of insertion.
        Dim record As New AcademicRecordClass
        record.AcademicSession.Add(New AcademicSessionClass)
        record.AcademicAward.Add(New AcademicAwardClass)
        Assert.Equal("AcademicAward,AcademicSession", Names(record.GetXML(Doc)))
    End Sub

    <Fact>
    Public Sub OpenAndCloseSplitTheHeaderAroundTheStudents()
        ' GetXMLOpen and GetXMLClose return the header and the footer as separate strings, so
        ' students can be written between them. Each split file is wrapped this way.
        Dim collection As New STARRCollectionClass("", "05216", "", "", "", "", "", "", "", "")
        collection.STARR = New STARRClass With {.SubmittingEntity = New SubmittingEntityClass("05216")}
        Assert.Equal("<STARRCollection><STARR><SubmittingEntity><SubmittingEntityCode>05216</SubmittingEntityCode></SubmittingEntity>", collection.GetXMLOpen)
        Assert.Equal("</STARR></STARRCollection>", collection.GetXMLClose)
    End Sub

End Class
