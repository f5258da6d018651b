Imports ALVEVIK
Imports Xunit

''' <summary>
''' The rules the screens rest on: the user's account classification, the address lines and the
''' export's column letters.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub AccountRangeRefusedWhereItMeetsAnExcludedAccount()
        Dim fma As FMAClient_Interface = Component.Start()
        Try
            ' 1000001 to 3000001 is allowed, while any range reaching 3000002 is refused,
            ' including the single-account range and the widest range.
            Assert.True(IsAccountRangeAllowed("1000001", "3000001"))
            Assert.False(IsAccountRangeAllowed("3000001", "3000003"))
            Assert.False(IsAccountRangeAllowed("3000002", "3000002"))
            Assert.False(IsAccountRangeAllowed("1000000", "9999999"))
        Finally
            fma.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub AddressLinesTakePostcodeOnceAndPOBoxSecond()
        ' Colon-separated fields become lines and empty fields are dropped. The postcode is
        ' appended once, and not again when a field already holds it. A PO box number becomes the
        ' second line, and a DBNull postcode adds nothing.
        Assert.Equal("ACME" & vbCrLf & "1 High St" & vbCrLf & "EC1A 1AA", DecodedNameAddress("ACME:1 High St::", Nothing, "EC1A 1AA"))
        Assert.Equal("ACME" & vbCrLf & "EC1A 1AA", DecodedNameAddress("ACME:EC1A 1AA:", Nothing, "EC1A 1AA"))
        Assert.Equal("ACME" & vbCrLf & "P.O. BOX 42" & vbCrLf & "1 High St", DecodedNameAddress("ACME:1 High St", 42, DBNull.Value))
    End Sub

    <Fact>
    Public Sub ExcelColumnLetters()
        Dim xl As New clsExcel
        ' Indexes are zero-based: 25 gives Z, 26 gives AA, and 701 gives ZZ because 26 + 26 × 26 −
        ' 1 = 701.
        Assert.Equal({"A", "Z", "AA", "ZZ"}, {0, 25, 26, 701}.Select(Function(i) xl.ColIndexNoToExcelCol(i)))
    End Sub

End Class
