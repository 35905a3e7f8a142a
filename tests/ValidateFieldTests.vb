Imports LANVATEC

''' <summary>
''' Every case passes the optional arguments by position, in the order MustBeNumeric, MustBeDate,
''' MaxLength, MinLength, MaxValue, ValidValues. Reordering those parameters would shift the meaning
''' of every case here.
''' </summary>
Public Class ValidateFieldTests

    <Fact>
    Public Sub RequiredOnlyAppliesToEmptyValues()
        ' The required message is the whole result. The later rules never run for an empty value,
        ' which the next assertion shows from the other side.
        Assert.Equal({"Student File line 12: LastName is required"}, STARRTools.ValidateField("LastName", "", True, "Student", 12))
        ' An empty optional value passes even the rules it would break if it had a value.
        Assert.Empty(STARRTools.ValidateField("MiddleName", "", False, "Student", 12, True, True, 5, 5, 9, STARRTools.GenderEnum))
    End Sub

    <Fact>
    Public Sub NumberRules()
        Assert.Equal({"Course File line 3: ContactHours value 'ten' is not numeric"}, STARRTools.ValidateField("ContactHours", "ten", False, "Course", 3, True))
        ' MaxValue 9 is inclusive: 10 exceeds it and gives one message, and the next line shows 9
        ' passing. The value is numeric, so no "not numeric" message comes with it.
        Assert.Equal({"Student File line 4: MultipleBirthOrder value '10' is greater than 9"}, STARRTools.ValidateField("MultipleBirthOrder", "10", False, "Student", 4, True, False, 0, 0, 9))
        Assert.Empty(STARRTools.ValidateField("MultipleBirthOrder", "9", False, "Student", 4, True, False, 0, 0, 9))
    End Sub

    <Fact>
    Public Sub DateRule()
        ' This value is required and non-empty, so only the date rule can fail, and it does on
        ' month 13.
        Assert.Equal({"Session File line 2: SessionStartDate value '2021-13-45' is not a date"}, STARRTools.ValidateField("SessionStartDate", "2021-13-45", True, "Session", 2, False, True))
        Assert.Empty(STARRTools.ValidateField("SessionStartDate", "2021-01-15", True, "Session", 2, False, True))
    End Sub

    <Fact>
    Public Sub LengthRulesAndNoFileName()
        ' An empty FileName drops the "File line" prefix, so LineNo 0 never shows. Min and max
        ' length both 5 make the rule an exact-length check.
        Assert.Equal({"SubmittingEntityCode value '123' is shorter than 5 characters"}, STARRTools.ValidateField("SubmittingEntityCode", "123", True, "", 0, False, False, 5, 5))
        Assert.Equal({"SubmittingEntityCode value '123456' is longer than 5 characters"}, STARRTools.ValidateField("SubmittingEntityCode", "123456", True, "", 0, False, False, 5, 5))
        Assert.Empty(STARRTools.ValidateField("SubmittingEntityCode", "12345", True, "", 0, False, False, 5, 5))
    End Sub

    <Fact>
    Public Sub CodeListRule()
        ' The code list match is exact, so "Q" fails and "F" on the next line passes.
        Assert.Equal({"Student File line 1: Gender value 'Q' is not a valid code"}, STARRTools.ValidateField("Gender", "Q", True, "Student", 1, False, False, 0, 0, 0, STARRTools.GenderEnum))
        Assert.Empty(STARRTools.ValidateField("Gender", "F", True, "Student", 1, False, False, 0, 0, 0, STARRTools.GenderEnum))
    End Sub

End Class
