' Models one academic term as strings and serializes it into an AcademicSession element. The
' program and course elements from its two lists are nested after the term's own fields. Both GPA
' properties normalize numeric input when assigned, and GetXML formats them again to exactly two
' decimals. Some fields are written only when non-empty, while the rest are always written. GetXML
' creates nodes from the supplied XmlDocument and returns the element without attaching it, so the
' caller must append it.
Imports System.Xml
''' <summary>
''' Class representing a single academic session (term).
''' </summary>
Public Class AcademicSessionClass
    Property SessionStartDate As String = String.Empty
    Property SessionEndDate As String = String.Empty
    Property SessionName As String = String.Empty
    Property SessionType As String = String.Empty
    Property ResidencyStatusCode As String = String.Empty
    Property SpecialPopulations As String = String.Empty
    Property PellGrant As String = String.Empty
    Property PrimaryAcademicLevel As String = String.Empty
    Property DegreeOrCertificateSeekingStudent As String = String.Empty
    Property StudentLevel As String = String.Empty
    Property EnrollmentInPostsecondaryAwardLevel As String = String.Empty
    Property PostsecondaryEnrollmentType As String = String.Empty
    Property HighSchoolStudent As String = String.Empty
    ''' <summary>
    ''' These are backing fields for the two GPA properties. They are written only through the
    ''' normalizing setters below.
    ''' </summary>
    Private _AcademicSessionGradePointAverage As String = String.Empty
    Private _CumulativeGradePointAverage As String = String.Empty
    Property AcademicSessionGradePointAverage As String
        Get
            Return _AcademicSessionGradePointAverage
        End Get
        Set(value As String)
            ' Numeric text is converted to Decimal and formatted with "0.00##", giving two to four
            ' decimals: "3.5" becomes "3.50", ".5" becomes "0.50", and "3.14159" becomes "3.1416".
            ' Non-numeric text, including empty, is stored exactly as given.
            If IsNumeric(value) Then
                value = CDec(value).ToString("0.00##")
            End If
            _AcademicSessionGradePointAverage = value
        End Set
    End Property
    Property CumulativeGradePointAverage As String
        Get
            Return _CumulativeGradePointAverage
        End Get
        Set(value As String)
            ' The same normalization applies as for the session GPA, so both values follow one
            ' stored format.
            If IsNumeric(value) Then
                value = CDec(value).ToString("0.00##")
            End If
            _CumulativeGradePointAverage = value
        End Set
    End Property
    Property AcademicProgram As New List(Of AcademicProgramClass)
    Property Course As New List(Of CourseClass)
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property

    Sub New()
    End Sub
    ''' <summary>
    ''' The parameters are copied in order. The two GPA arguments go through their property setters.
    ''' </summary>
    Sub New(SessionStartDate As String, SessionEndDate As String, SessionName As String, SessionType As String, ResidencyStatusCode As String, SpecialPopulations As String, PellGrant As String, PrimaryAcademicLevel As String, DegreeOrCertificateSeekingStudent As String, StudentLevel As String, EnrollmentInPostsecondaryAwardLevel As String, PostsecondaryEnrollmentType As String, HighSchoolStudent As String, AcademicSessionGradePointAverage As String, CumulativeGradePointAverage As String)
        Me.SessionStartDate = SessionStartDate
        Me.SessionEndDate = SessionEndDate
        Me.SessionName = SessionName
        Me.SessionType = SessionType
        Me.ResidencyStatusCode = ResidencyStatusCode
        Me.SpecialPopulations = SpecialPopulations
        Me.PellGrant = PellGrant
        Me.PrimaryAcademicLevel = PrimaryAcademicLevel
        Me.DegreeOrCertificateSeekingStudent = DegreeOrCertificateSeekingStudent
        Me.StudentLevel = StudentLevel
        Me.EnrollmentInPostsecondaryAwardLevel = EnrollmentInPostsecondaryAwardLevel
        Me.PostsecondaryEnrollmentType = PostsecondaryEnrollmentType
        Me.HighSchoolStudent = HighSchoolStudent
        ' Assigning through the property runs the setter, so constructor input is normalized the
        ' same way as a later assignment.
        Me.AcademicSessionGradePointAverage = AcademicSessionGradePointAverage
        Me.CumulativeGradePointAverage = CumulativeGradePointAverage
    End Sub
    ''' <summary>
    ''' Get the XmlElement for this Academic session.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("AcademicSession")
        ' The element order follows this sequence, not the property declaration order.
        ' ResidencyStatusCode, SpecialPopulations and PellGrant come before the session dates.
        ret.AppendChild(doc.CreateElement("ResidencyStatusCode")).InnerText = ResidencyStatusCode
        ' A value containing semicolons is split into one SpecialPopulations element per piece,
        ' but only when there are seven pieces or fewer. "A;B" yields two elements, eight pieces
        ' yield no element at all, and "A;B;" yields three, the last one empty.
        If SpecialPopulations.Length > 0 AndAlso SpecialPopulations.Contains(";") Then
            If SpecialPopulations.Split(";").Length <= 7 Then
                For Each s In SpecialPopulations.Split(";")
                    ret.AppendChild(doc.CreateElement("SpecialPopulations")).InnerText = s
                Next
            End If
        ElseIf SpecialPopulations.Length > 0 Then
            ret.AppendChild(doc.CreateElement("SpecialPopulations")).InnerText = SpecialPopulations
        End If
        ret.AppendChild(doc.CreateElement("PellGrant")).InnerText = PellGrant
        ret.AppendChild(doc.CreateElement("SessionStartDate")).InnerText = SessionStartDate
        ret.AppendChild(doc.CreateElement("SessionEndDate")).InnerText = SessionEndDate
        ret.AppendChild(doc.CreateElement("SessionName")).InnerText = SessionName
        ret.AppendChild(doc.CreateElement("SessionType")).InnerText = SessionType
        ' PrimaryAcademicLevel and EnrollmentInPostsecondaryAwardLevel are omitted when empty. The
        ' neighbouring fields are always written.
        If PrimaryAcademicLevel.Length > 0 Then
            ret.AppendChild(doc.CreateElement("PrimaryAcademicLevel")).InnerText = PrimaryAcademicLevel
        End If
        ret.AppendChild(doc.CreateElement("DegreeOrCertificateSeekingStudent")).InnerText = DegreeOrCertificateSeekingStudent
        ret.AppendChild(doc.CreateElement("StudentLevel")).InnerText = StudentLevel
        If EnrollmentInPostsecondaryAwardLevel.Length > 0 Then
            ret.AppendChild(doc.CreateElement("EnrollmentInPostsecondaryAwardLevel")).InnerText = EnrollmentInPostsecondaryAwardLevel
        End If
        ret.AppendChild(doc.CreateElement("PostsecondaryEnrollmentType")).InnerText = PostsecondaryEnrollmentType
        ret.AppendChild(doc.CreateElement("HighSchoolStudent")).InnerText = HighSchoolStudent
        ' IIf evaluates both branches and returns an Object. A numeric string is converted to
        ' Decimal on assignment, and anything else becomes 0. With "#0.00", a stored "3.1416"
        ' prints as "3.14" and an empty value prints as "0.00".
        Dim g As Decimal = IIf(IsNumeric(AcademicSessionGradePointAverage), AcademicSessionGradePointAverage, 0)
        ret.AppendChild(doc.CreateElement("AcademicSessionGradePointAverage")).InnerText = g.ToString("#0.00")
        g = IIf(IsNumeric(CumulativeGradePointAverage), CumulativeGradePointAverage, 0)
        ret.AppendChild(doc.CreateElement("CumulativeGradePointAverage")).InnerText = g.ToString("#0.00")
        ' Program elements come after every scalar field, and course elements come after all
        ' programs.
        For Each a In AcademicProgram
            ret.AppendChild(a.GetXML(doc))
        Next
        For Each c In Course
            ret.AppendChild(c.GetXML(doc))
        Next
        Return ret
    End Function
End Class
