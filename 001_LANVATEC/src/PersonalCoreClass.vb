''' <summary>
''' Class representing a single personal core section
''' </summary>
Public Class PersonalCoreClass
    Property UIC As String = ""
    Property LastName As String = ""
    Property FirstName As String = ""
    Property MiddleName As String = ""
    Property StudentSuffix As String = ""
    Property DateOfBirth As String = ""
    Property MultipleBirthOrder As String = ""
    Property Gender As String = ""
    ''' <summary>
    ''' GetXML writes one PreviousLastName element per non-empty entry. Blank entries are skipped.
    ''' </summary>
    Property PreviousLastName As New List(Of String)
    ReadOnly Property Errors As New List(Of String)
    ReadOnly Property ErrorCount As Integer
        Get
            ' _Errors is the backing field of the auto-implemented Errors property.
            Return _Errors.Count
        End Get
    End Property
    Sub New()
    End Sub
    ''' <summary>
    ''' The values are stored as given, with no trimming, validation or date reformatting. None of
    ''' them may be Nothing, because GetXML reads their Length.
    ''' </summary>
    Sub New(UIC As String, LastName As String, FirstName As String, MiddleName As String, StudentSuffix As String, DateOfBirth As String, MultipleBirthOrder As String, Gender As String)
        Me.UIC = UIC
        Me.LastName = LastName
        Me.FirstName = FirstName
        Me.MiddleName = MiddleName
        Me.StudentSuffix = StudentSuffix
        Me.DateOfBirth = DateOfBirth
        Me.MultipleBirthOrder = MultipleBirthOrder
        Me.Gender = Gender
    End Sub
    ''' <summary>
    ''' Get an XmlElement for the core.
    ''' </summary>
    Function GetXML(doc As Xml.XmlDocument) As Xml.XmlElement
        Dim ret As Xml.XmlElement = doc.CreateElement("PersonalCore")
        ' UIC, LastName, FirstName, DateOfBirth and Gender are always written, even when empty.
        ' The element order here is fixed.
        ret.AppendChild(doc.CreateElement("UIC")).InnerText = UIC
        ret.AppendChild(doc.CreateElement("LastName")).InnerText = LastName
        ret.AppendChild(doc.CreateElement("FirstName")).InnerText = FirstName
        ' MiddleName, StudentSuffix and MultipleBirthOrder are emitted only when they hold text.
        ' Otherwise their elements are left out entirely.
        If MiddleName.Length > 0 Then
            ret.AppendChild(doc.CreateElement("MiddleName")).InnerText = MiddleName
        End If
        If StudentSuffix.Length > 0 Then
            ret.AppendChild(doc.CreateElement("StudentSuffix")).InnerText = StudentSuffix
        End If
        ' DateOfBirth is written verbatim, unlike the award date, so callers must supply it
        ' already in the expected format.
        ret.AppendChild(doc.CreateElement("DateOfBirth")).InnerText = DateOfBirth
        If MultipleBirthOrder.Length > 0 Then
            ret.AppendChild(doc.CreateElement("MultipleBirthOrder")).InnerText = MultipleBirthOrder
        End If
        ret.AppendChild(doc.CreateElement("Gender")).InnerText = Gender
        For Each l In PreviousLastName
            ' For the list {"A", ""}, only one PreviousLastName element is produced.
            If l.Length > 0 Then
                ret.AppendChild(doc.CreateElement("PreviousLastName")).InnerText = l
            End If
        Next
        Return ret
    End Function

End Class
