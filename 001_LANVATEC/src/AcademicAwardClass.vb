''' <summary>
''' Class representing a single degree/certification earned.
''' </summary>
Public Class AcademicAwardClass
    ''' <summary>
    ''' A degree or certification that has no title or level yet can be built with the parameterless
    ''' constructor and filled in through the properties.
    ''' </summary>
    Property AcademicAwardLevel As String = String.Empty
    Property AcademicAwardDate As String = String.Empty
    Property AcademicAwardTitle As String = String.Empty
    ''' <summary>
    ''' Each entry becomes its own DegreeCIPCode element, in list order. An empty list emits none.
    ''' </summary>
    Property DegreeCIPCode As New List(Of String)
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            ' _Errors is the backing field of the auto-implemented Errors property, so this always
            ' equals Errors.Count.
            Return _Errors.Count
        End Get
    End Property

    Sub New()
    End Sub
    Sub New(AcademicAwardLevel As String, AcademicAwardDate As String, AcademicAwardTitle As String)
        Me.AcademicAwardLevel = AcademicAwardLevel
        Me.AcademicAwardDate = AcademicAwardDate
        Me.AcademicAwardTitle = AcademicAwardTitle
    End Sub
    ''' <summary>
    ''' Get the XmlElement for the degree/certification earned.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("AcademicAward")
        Dim awardDate As String = AcademicAwardDate
        ' A string that parses as a date is rewritten in yyyy-MM-dd form under the current
        ' culture, so "3/5/2021" on a US machine becomes "2021-03-05". Unparseable text, including
        ' an empty string, is written unchanged.
        If IsDate(awardDate) Then
            awardDate = CDate(awardDate).ToString("yyyy-MM-dd")
        End If
        ' The element order is fixed: level, date, title, then CIP codes. The first three are
        ' always written, even when empty.
        ret.AppendChild(doc.CreateElement("AcademicAwardLevel")).InnerText = AcademicAwardLevel
        ret.AppendChild(doc.CreateElement("AcademicAwardDate")).InnerText = awardDate
        ret.AppendChild(doc.CreateElement("AcademicAwardTitle")).InnerText = AcademicAwardTitle
        For Each d In DegreeCIPCode
            ret.AppendChild(doc.CreateElement("DegreeCIPCode")).InnerText = d
        Next
        Return ret
    End Function
End Class
