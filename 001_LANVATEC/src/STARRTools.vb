''' <summary>
''' Field counts, code lists and the field check that STARRCollectionClass uses while it loads the
''' flat files. The code lists are the same sets that 2021_STARR_Schema.xsd restricts each field to.
''' </summary>
Public Module STARRTools

#Region "Field Counts"
    ''' <summary>
    ''' Each constant is the number of delimited fields that one line of that flat file holds. The
    ''' test helpers in WindowTests build lines with exactly these counts: a Student line splits on
    ''' "|" into 17 fields, counting the empty ones and the empty field after the trailing "|".
    ''' </summary>
    Public Const StudentFileColCount As Integer = 17
    Public Const AwardFileColCount As Integer = 5
    Public Const SessionFileColCount As Integer = 16
    Public Const ProgramFileColCount As Integer = 7
    Public Const CourseFileColCount As Integer = 19
#End Region

#Region "Code Lists"
    ''' <summary>
    ''' These arrays are passed to ValidateField as ValidValues. A value must equal an entry
    ''' exactly, including case, so "f" fails GenderEnum where "F" passes.
    ''' </summary>
    Public ReadOnly GenderEnum As String() = {"M", "F"}
    Public ReadOnly EthnicityCodeEnum As String() = {"Y", "N"}
    Public ReadOnly RaceCodeEnum As String() = {"1", "2", "3", "4", "5", "6"}
    Public ReadOnly StateProvinceCodeEnum As String() = {"MI", "OH", "IN", "IL", "WI", "ON"}
    Public ReadOnly CTEEnum As String() = {"Y", "N"}
    Public ReadOnly MilitaryStatusEnum As String() = {"A", "V", "N"}
    Public ReadOnly CohortExclusionEnum As String() = {"Y", "N"}
    Public ReadOnly SessionNameEnum As String() = {"Fall", "Winter", "Spring", "Summer"}
    Public ReadOnly SessionTypeEnum As String() = {"SEM", "QTR", "TRI"}
    Public ReadOnly ResidencyStatusCodeEnum As String() = {"IND", "OOD", "OOS", "INT"}
    Public ReadOnly SpecialPopulationsEnum As String() = {"A", "B", "C", "D", "E", "F", "G", "H"}
    Public ReadOnly PellGrantEnum As String() = {"Y", "N"}
    Public ReadOnly PrimaryAcademicLevelEnum As String() = {"UG", "GR"}
    Public ReadOnly DegreeOrCertificateSeekingStudentEnum As String() = {"Y", "N"}
    Public ReadOnly StudentLevelEnum As String() = {"FR", "SO", "JR", "SR", "GR"}
    Public ReadOnly EnrollmentInPostsecondaryAwardLevelEnum As String() = {"AWARDLVL01", "AWARDLVL02", "AWARDLVL03"}
    Public ReadOnly PostsecondaryEnrollmentTypeEnum As String() = {"FT", "PT"}
    Public ReadOnly HighSchoolStudentEnum As String() = {"Y", "N"}
    Public ReadOnly AcademicProgramTypeEnum As String() = {"MAJ", "MIN", "CRT"}
    Public ReadOnly CourseCreditBasisEnum As String() = {"CR", "AU", "DV"}
    Public ReadOnly CourseAcademicGradeStatusCodeEnum As String() = {"P", "F", "W", "I"}
#End Region

    ''' <summary>
    ''' Checks one value and returns a message for each rule it breaks, or an empty list. Zero and
    ''' Nothing mean "no such rule". An empty value that is not required passes every rule. With no
    ''' FileName the messages start with the field name alone.
    ''' </summary>
    Public Function ValidateField(FieldName As String, Value As String, Required As Boolean, FileName As String, LineNo As Integer,
                                  Optional MustBeNumeric As Boolean = False, Optional MustBeDate As Boolean = False,
                                  Optional MaxLength As Integer = 0, Optional MinLength As Integer = 0, Optional MaxValue As Integer = 0,
                                  Optional ValidValues As String() = Nothing) As List(Of String)
        Dim ret As New List(Of String)
        Dim field As String = FieldName

        If FileName.Length > 0 Then
            field = FileName & " File line " & LineNo.ToString & ": " & FieldName
        End If

        ' An empty value returns here, before any other rule runs. So a required empty value gets
        ' only the "is required" message. A value of spaces is not empty and goes through every
        ' rule below.
        If Value.Length = 0 Then
            If Required Then
                ret.Add(field & " is required")
            End If
            Return ret
        End If

        ' The two number rules exclude each other, so a non-numeric value never gets a MaxValue
        ' message. MaxValue also applies when MustBeNumeric is False but the value happens to be
        ' numeric. The limit is inclusive: with MaxValue 9, "10" fails and "9" passes.
        If MustBeNumeric AndAlso Not IsNumeric(Value) Then
            ret.Add(field & " value '" & Value & "' is not numeric")
        ElseIf MaxValue > 0 AndAlso IsNumeric(Value) AndAlso CDec(Value) > MaxValue Then
            ret.Add(field & " value '" & Value & "' is greater than " & MaxValue.ToString)
        End If
        ' IsDate judges the text by the rules of the current culture, so "2021-13-45" fails
        ' because month 13 does not exist.
        If MustBeDate AndAlso Not IsDate(Value) Then
            ret.Add(field & " value '" & Value & "' is not a date")
        End If
        ' MaxLength and MinLength count characters. Setting both to 5 demands exactly five, so
        ' "123" and "123456" each get one message.
        If MaxLength > 0 AndAlso Value.Length > MaxLength Then
            ret.Add(field & " value '" & Value & "' is longer than " & MaxLength.ToString & " characters")
        End If
        If MinLength > 0 AndAlso Value.Length < MinLength Then
            ret.Add(field & " value '" & Value & "' is shorter than " & MinLength.ToString & " characters")
        End If
        If ValidValues IsNot Nothing AndAlso Not ValidValues.Contains(Value) Then
            ret.Add(field & " value '" & Value & "' is not a valid code")
        End If

        ' The checks do not stop at the first failure. For example, "abcdef" with MustBeNumeric
        ' and MaxLength 5 returns two messages, in the order the checks run.
        Return ret
    End Function

End Module
