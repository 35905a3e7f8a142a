''' <summary>
''' Class representing the student's demographics section.
''' </summary>
Public Class StudentDemographicsClass
    ''' <summary>
    ''' All eight fields are plain strings. EntryDate is never parsed or reformatted, so it reaches
    ''' the XML exactly as assigned.
    ''' </summary>
    Property EntryDate As String = String.Empty
    Property LocalStudentId As String = String.Empty
    Property EthnicityCode As String = String.Empty
    Property RaceCode As String = String.Empty
    Property StateProvinceCode As String = String.Empty
    Property CTE As String = String.Empty
    Property MilitaryStatus As String = String.Empty
    Property CohortExclusion As String = String.Empty
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            ' _Errors is the backing field of the auto-implemented Errors property, so the count
            ' always matches Errors.Count.
            Return _Errors.Count
        End Get
    End Property

    Sub New()
    End Sub
    ''' <summary>
    ''' The arguments are stored unchanged. Passing Nothing for an optional field would make GetXML
    ''' throw when it reads Length.
    ''' </summary>
    Sub New(EntryDate As String, LocalStudentId As String, EthnicityCode As String, RaceCode As String, StateProvinceCode As String, CTE As String, MilitaryStatus As String, CohortExclusion As String)
        Me.EntryDate = EntryDate
        Me.LocalStudentId = LocalStudentId
        Me.EthnicityCode = EthnicityCode
        Me.RaceCode = RaceCode
        Me.StateProvinceCode = StateProvinceCode
        Me.CTE = CTE
        Me.MilitaryStatus = MilitaryStatus
        Me.CohortExclusion = CohortExclusion
    End Sub
    ''' <summary>
    ''' Get the XmlElement for the student's demographics data.
    ''' </summary>
    ''' <param name="doc">The XmlDocument this Element will be added to.</param>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        ' The element order is fixed. EntryDate, LocalStudentId, EthnicityCode and RaceCode are
        ' always written, even when empty.
        Dim ret As Xml.XmlElement = doc.CreateElement("StudentDemographics")
        ret.AppendChild(doc.CreateElement("EntryDate")).InnerText = EntryDate
        ret.AppendChild(doc.CreateElement("LocalStudentId")).InnerText = LocalStudentId
        ret.AppendChild(doc.CreateElement("EthnicityCode")).InnerText = EthnicityCode
        ret.AppendChild(doc.CreateElement("RaceCode")).InnerText = RaceCode
        ' StateProvinceCode, CTE, MilitaryStatus and CohortExclusion are optional. Each is emitted
        ' only when non-empty, so an empty value removes the element rather than writing a blank
        ' one.
        If StateProvinceCode.Length > 0 Then
            ret.AppendChild(doc.CreateElement("StateProvinceCode")).InnerText = StateProvinceCode
        End If
        If CTE.Length > 0 Then
            ret.AppendChild(doc.CreateElement("CTE")).InnerText = CTE
        End If
        If MilitaryStatus.Length > 0 Then
            ret.AppendChild(doc.CreateElement("MilitaryStatus")).InnerText = MilitaryStatus
        End If
        If CohortExclusion.Length > 0 Then
            ret.AppendChild(doc.CreateElement("CohortExclusion")).InnerText = CohortExclusion
        End If
        ' The element is returned detached, so the caller decides where it is appended.
        Return ret
    End Function
End Class
