''' <summary>
''' Converts between the stored name-and-address form, with fields joined by a separator (a colon by
''' default), and a display form with one field per line. It also reformats account and asset ledger
''' codes by inserting a dot. DecodedNameAddress and EncodedNameAddress are rough inverses, although
''' decoding can add a P.O. box and a postcode that encoding then keeps.
''' </summary>
Module modStringManipulation

    ''' <summary>
    ''' Returns at most seven fields joined by CRLF, and fields beyond the seventh are dropped. An
    ''' empty NameAddress gives an empty string.
    ''' </summary>
    Public Function DecodedNameAddress(ByVal NameAddress As String, _
            Optional ByVal POBox As Object = Nothing, _
            Optional ByVal PostCode As Object = Nothing, _
            Optional ByVal NameAddressLine1 As String = "", _
            Optional ByVal NameAddressLine2 As String = "", _
            Optional ByVal NameAddressLine3 As String = "", _
            Optional ByVal NameAddressLine4 As String = "", _
            Optional ByVal NameAddressLine5 As String = "", _
            Optional ByVal NameAddressLine6 As String = "", _
            Optional ByVal NameAddressLine7 As String = "", _
            Optional ByVal Separator As String = ":") As String

        Dim lngLineNoIndex As Integer = 1
        Dim lngStart As Integer = 1
        Dim lngEnd As Integer = Len(NameAddress)
        Dim lngSeparator As Integer = Len(Separator)
        Dim strNameAddress As String

        ' Database nulls are treated as absent values.
        If IsDBNull(POBox) Then
            POBox = Nothing
        End If

        ' Check if postcode appears on namaddress
        If IsDBNull(PostCode) Then
            PostCode = Nothing
        ElseIf InStr(1, NameAddress, PostCode) > 0 Then
            ' to avoid duplication of postcode
            PostCode = Nothing
        End If

        ' Remove Separators from end of NameAddress
        While lngEnd <> 0
            ' Compares with a colon rather than Separator, so trailing colons are removed for any
            ' separator; for example, Smith:Town:: becomes Smith:Town.
            If Mid(NameAddress, lngEnd, 1) <> ":" Then
                Exit While
            End If
            lngEnd = lngEnd - 1
        End While

        ' put in single string with rightmost char not a separator
        strNameAddress = Left(NameAddress, lngEnd)

        ' if POBox not zero or null add this to the string
        If Not POBox Is Nothing Then
            ' A blank box or 000000 is skipped; otherwise the box becomes the second field. With a
            ' colon separator, Smith:Town and box 123 give Smith:P.O. BOX 123:Town. With no
            ' separator in the text, InStr returns 0 and the box is placed first.
            If Len(Trim(POBox)) <> 0 And POBox <> "000000" Then
                strNameAddress = Left(strNameAddress, InStr(1, strNameAddress, Separator)) _
                        & "P.O. BOX " & Format$(POBox, "######") _
                        & Separator & Mid(strNameAddress, InStr(1, strNameAddress, Separator) + lngSeparator)
            End If
        End If

        ' if PostCode not null add this to the string
        If Not PostCode Is Nothing Then
            ' A non-blank postcode not already found in the original text becomes the last field.
            If Len(Trim(PostCode)) Then
                strNameAddress = strNameAddress & Separator & PostCode
            End If
        End If

        ' put in name address line variables
        DecodedNameAddress = ""
        ' Each pass takes the text up to the next separator as one line, then moves lngStart past
        ' the separator, which may be several characters long. The counter keeps rising past
        ' seven, so later fields match no case.
        Do While InStr(lngStart, strNameAddress, Separator)
            Select Case lngLineNoIndex

                Case 1
                    NameAddressLine1 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress = NameAddressLine1

                Case 2
                    NameAddressLine2 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine2

                Case 3
                    NameAddressLine3 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine3

                Case 4
                    NameAddressLine4 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine4

                Case 5
                    NameAddressLine5 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine5

                Case 6
                    NameAddressLine6 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine6

                Case 7
                    NameAddressLine7 = Mid(strNameAddress, lngStart, InStr(lngStart, strNameAddress, Separator) - lngStart)
                    DecodedNameAddress &= vbCrLf & NameAddressLine7

            End Select
            lngStart = InStr(lngStart, strNameAddress, Separator) + lngSeparator
            lngLineNoIndex += 1
        Loop
        ' The text after the last separator is the final field. For Smith:Town:AB1 the loop yields
        ' Smith and Town, and this step adds AB1, giving three lines.
        Select Case lngLineNoIndex
            Case 1
                NameAddressLine1 = Mid(strNameAddress, lngStart)
                DecodedNameAddress = NameAddressLine1

            Case 2
                NameAddressLine2 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine2

            Case 3
                NameAddressLine3 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine3

            Case 4
                NameAddressLine4 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine4

            Case 5
                NameAddressLine5 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine5

            Case 6
                NameAddressLine6 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine6

            Case 7
                NameAddressLine7 = Mid(strNameAddress, lngStart)
                DecodedNameAddress &= vbCrLf & NameAddressLine7
        End Select
    End Function

    ''' <summary>
    ''' Strips trailing CRLF pairs, then turns each remaining CRLF into a colon: A CRLF B CRLF
    ''' becomes A:B, and an empty string stays empty.
    ''' </summary>
    Public Function EncodedNameAddress(ByVal NameAddress As String) As String
        Dim lngEnd As Long
        lngEnd = Len(NameAddress) - 1
        While lngEnd > 0
            If Mid(NameAddress, lngEnd, 2) <> vbCrLf Then
                Exit While
            End If
            lngEnd = lngEnd - 2
        End While
        EncodedNameAddress = Replace$(Left(NameAddress, lngEnd + 1), vbCrLf, ":")
    End Function

    ''' <summary>
    ''' Each pass halves runs of spaces until no pair remains, so four spaces become two and then
    ''' one. Tabs and other whitespace are left as they are.
    ''' </summary>
    Public Function ReduceSpaces(ByVal String1 As String) As String
        While InStr(String1, "  ") <> 0
            String1 = Replace(String1, "  ", " ")
        End While
        Return String1
    End Function

    ''' <summary>
    ''' Only a seven-character value is formatted, so 1234567 becomes 1.234567. Any other length,
    ''' including empty, gives an empty string.
    ''' </summary>
    Public Function DecodeAccountNumber(ByVal value As String) As String
        DecodeAccountNumber = ""
        If Len(value) = 7 Then
            DecodeAccountNumber = Left(value, 1) & "." & Right(value, 6)
        End If
    End Function

    ''' <summary>
    ''' Values longer than three characters get a dot after the third, so ABC1234 becomes ABC.1234.
    ''' Three characters or fewer give an empty string.
    ''' </summary>
    Public Function DecodeAssetLedger(ByVal value As String) As String
        DecodeAssetLedger = ""
        If Len(value) > 3 Then
            DecodeAssetLedger = Left(value, 3) & "." & Right(value, Len(value) - 3)
        End If
    End Function


End Module
