''' <summary>
''' Holds one course record as strings and writes it into a "Course" element of an XmlDocument that
''' the caller supplies. The credit, grade and contact-hour values are given two to four decimal
''' places as they are set. The record can be filled one property at a time after the parameterless
''' constructor, or all at once through the full constructor. The full constructor goes through the
''' property setters, so the same formatting applies either way. GetXML only reads the stored values
''' and writes elements in a fixed order, leaving out some optional elements when their text is
''' empty. The Errors list is exposed for callers to fill, and no code here adds to it.
''' </summary>
Public Class CourseClass
    Private _CourseStartDate As String = String.Empty
    Private _CourseEndDate As String = String.Empty
    Private _CourseSubjectAbbreviation As String = String.Empty
    Private _CourseNumber As String = String.Empty
    Private _CourseCIPCode As String = String.Empty
    Private _CourseTitle As String = String.Empty
    ''' <summary>
    ''' May hold several values, and GetXML writes one element for each. It starts empty, so nothing
    ''' is written for it unless a caller adds entries.
    ''' </summary>
    Private _CourseCreditBasis As New List(Of String)
    ''' <summary>
    ''' Starts as "0" rather than "0.00". The setter never produces "0", but if the property is
    ''' never set, GetXML writes this default exactly as it is.
    ''' </summary>
    Private _CourseCreditAttempted As String = "0"
    Private _CourseCreditEarned As String = String.Empty
    Private _CourseAcademicGradeStatusCode As String = String.Empty
    Private _CourseAcademicGrade As String = String.Empty
    Private _CourseAcademicGradeScaleCode As String = String.Empty
    Private _AcademicLetterGrade As String = String.Empty
    Private _ContactHours As String = String.Empty

    Private _Errors As New List(Of String)
    ''' <summary>
    ''' Has no initializer, so it is Nothing until a constructor assigns it. GetXML reads its
    ''' Length, so both constructors set it.
    ''' </summary>
    Private _CourseSectionNumber As String

    Public Property CourseStartDate As String
        Get
            Return _CourseStartDate
        End Get
        Set(value As String)
            _CourseStartDate = value
        End Set
    End Property

    Public Property CourseEndDate As String
        Get
            Return _CourseEndDate
        End Get
        Set(value As String)
            _CourseEndDate = value
        End Set
    End Property

    Public Property CourseSubjectAbbreviation As String
        Get
            Return _CourseSubjectAbbreviation
        End Get
        Set(value As String)
            _CourseSubjectAbbreviation = value
        End Set
    End Property

    Public Property CourseNumber As String
        Get
            Return _CourseNumber
        End Get
        Set(value As String)
            _CourseNumber = value
        End Set
    End Property
    Public Property CourseSectionNumber As String
        Get
            Return _CourseSectionNumber
        End Get
        Set(value As String)
            _CourseSectionNumber = value
        End Set
    End Property
    Public Property CourseCIPCode As String
        Get
            Return _CourseCIPCode
        End Get
        Set(value As String)
            _CourseCIPCode = value
        End Set
    End Property

    Public Property CourseTitle As String
        Get
            Return _CourseTitle
        End Get
        Set(value As String)
            _CourseTitle = value
        End Set
    End Property

    Public Property CourseCreditBasis As List(Of String)
        Get
            Return _CourseCreditBasis
        End Get
        Set(value As List(Of String))
            _CourseCreditBasis = value
        End Set
    End Property

    Public Property CourseCreditAttempted As String
        Get
            Return _CourseCreditAttempted
        End Get
        Set(value As String)
            ' Any text that is not numeric, including empty text or Nothing, is stored as "0.00"
            ' rather than kept. The other numeric setters keep such text.
            If Not IsNumeric(value) Then
                _CourseCreditAttempted = "0.00"
            Else
                ' The format gives at least two and at most four decimals. For example "3" becomes
                ' "3.00", "2.5" becomes "2.50", and "1.23456" rounds to "1.2346". IsNumeric, CDec
                ' and ToString all follow the current culture.
                _CourseCreditAttempted = CDec(value).ToString("0.00##")
            End If
        End Set
    End Property
    Public Property CourseCreditEarned As String
        Get
            Return _CourseCreditEarned
        End Get
        Set(value As String)
            ' Numeric input is formatted as "0.00##". Any other text, including empty, is stored
            ' unchanged.
            If IsNumeric(value) Then value = CDec(value).ToString("0.00##")
            _CourseCreditEarned = value
        End Set
    End Property

    Public Property CourseAcademicGradeStatusCode As String
        Get
            Return _CourseAcademicGradeStatusCode
        End Get
        Set(value As String)
            _CourseAcademicGradeStatusCode = value
        End Set
    End Property

    Public Property CourseAcademicGrade As String
        Get
            Return _CourseAcademicGrade
        End Get
        Set(value As String)
            ' Follows the same rule as CourseCreditEarned, so "4" becomes "4.00" and any text that
            ' is not numeric is stored unchanged.
            If IsNumeric(value) Then value = CDec(value).ToString("0.00##")
            _CourseAcademicGrade = value
        End Set
    End Property

    Public Property CourseAcademicGradeScaleCode As String
        Get
            Return _CourseAcademicGradeScaleCode
        End Get
        Set(value As String)
            _CourseAcademicGradeScaleCode = value
        End Set
    End Property

    Public Property AcademicLetterGrade As String
        Get
            Return _AcademicLetterGrade
        End Get
        Set(value As String)
            _AcademicLetterGrade = value
        End Set
    End Property

    Public Property ContactHours As String
        Get
            Return _ContactHours
        End Get
        Set(value As String)
            ' Empty input stays empty, and GetXML then leaves out the ContactHours element.
            If IsNumeric(value) Then value = CDec(value).ToString("0.00##")
            _ContactHours = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the live list rather than a copy, so entries that callers add show up in ErrorCount.
    ''' </summary>
    Public ReadOnly Property Errors As List(Of String)
        Get
            Return _Errors

        End Get
    End Property
    Public ReadOnly Property ErrorCount As Integer
        Get
            Return _Errors.Count
        End Get
    End Property
    Public Sub New()
        ' Only the section number is assigned here, because its field has no initializer. The
        ' other fields keep their declared defaults.
        CourseSectionNumber = String.Empty
    End Sub
    ''' <summary>
    ''' The parameters share the property names, so Me. is needed to reach the properties. Assigning
    ''' through the properties runs each setter's formatting. CourseCreditBasis is not a parameter
    ''' and stays an empty list.
    ''' </summary>
    Public Sub New(ByVal CourseStartDate As String, ByVal CourseEndDate As String, ByVal CourseSubjectAbbreviation As String, ByVal CourseNumber As String, ByVal CourseSectionNumber As String, ByVal CourseCIPCode As String, ByVal CourseTitle As String, ByVal CourseCreditAttempted As String, ByVal CourseCreditEarned As String, ByVal CourseAcademicGradeStatusCode As String, ByVal CourseAcademicGrade As String, ByVal CourseAcademicGradeScaleCode As String, ByVal AcademicLetterGrade As String, ByVal ContactHours As String)

        Me.CourseStartDate = CourseStartDate
        Me.CourseEndDate = CourseEndDate
        Me.CourseSubjectAbbreviation = CourseSubjectAbbreviation
        Me.CourseNumber = CourseNumber
        Me.CourseSectionNumber = CourseSectionNumber
        Me.CourseCIPCode = CourseCIPCode
        Me.CourseTitle = CourseTitle
        Me.CourseCreditAttempted = CourseCreditAttempted
        Me.CourseCreditEarned = CourseCreditEarned
        Me.CourseAcademicGradeStatusCode = CourseAcademicGradeStatusCode
        Me.CourseAcademicGrade = CourseAcademicGrade
        Me.CourseAcademicGradeScaleCode = CourseAcademicGradeScaleCode
        Me.AcademicLetterGrade = AcademicLetterGrade
        Me.ContactHours = ContactHours
    End Sub

    ''' <summary>
    ''' Uses doc only to create the nodes. The returned element is not attached to doc, so the
    ''' caller must append it wherever it belongs.
    ''' </summary>
    Public Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement

        Dim XML As Xml.XmlElement

        XML = doc.CreateElement("Course")

        XML.AppendChild(doc.CreateElement("CourseStartDate")).InnerText = CourseStartDate
        XML.AppendChild(doc.CreateElement("CourseEndDate")).InnerText = CourseEndDate
        XML.AppendChild(doc.CreateElement("CourseSubjectAbbreviation")).InnerText = CourseSubjectAbbreviation
        XML.AppendChild(doc.CreateElement("CourseNumber")).InnerText = CourseNumber
        ' Section number, CIP code, academic grade, letter grade and contact hours are written
        ' only when they are not empty. The other elements are always written, even as empty
        ' elements.
        If CourseSectionNumber.Length > 0 Then XML.AppendChild(doc.CreateElement("CourseSectionNumber")).InnerText = CourseSectionNumber
        If CourseCIPCode.Length > 0 Then XML.AppendChild(doc.CreateElement("CourseCIPCode")).InnerText = CourseCIPCode
        XML.AppendChild(doc.CreateElement("CourseTitle")).InnerText = CourseTitle
        ' Writes one element for each basis entry, in list order, between CourseTitle and
        ' CourseCreditAttempted.
        For Each b As String In CourseCreditBasis
            XML.AppendChild(doc.CreateElement("CourseCreditBasis")).InnerText = b
        Next
        XML.AppendChild(doc.CreateElement("CourseCreditAttempted")).InnerText = CourseCreditAttempted
        XML.AppendChild(doc.CreateElement("CourseCreditEarned")).InnerText = CourseCreditEarned
        XML.AppendChild(doc.CreateElement("CourseAcademicGradeStatusCode")).InnerText = CourseAcademicGradeStatusCode
        If CourseAcademicGrade.Length > 0 Then XML.AppendChild(doc.CreateElement("CourseAcademicGrade")).InnerText = CourseAcademicGrade
        XML.AppendChild(doc.CreateElement("CourseAcademicGradeScaleCode")).InnerText = CourseAcademicGradeScaleCode
        If AcademicLetterGrade.Length > 0 Then XML.AppendChild(doc.CreateElement("AcademicLetterGrade")).InnerText = AcademicLetterGrade
        If ContactHours.Length > 0 Then XML.AppendChild(doc.CreateElement("ContactHours")).InnerText = ContactHours

        Return XML

    End Function

End Class
