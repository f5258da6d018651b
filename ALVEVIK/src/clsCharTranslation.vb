Namespace Global.TJCharacterTranslation

    ''' <summary>
    ''' Translates text between the HP host's character set (HP Roman-8) and Windows ANSI. Host
    ''' characters are carried in a string one character a byte; characters below 128 are the same
    ''' in both sets.
    ''' </summary>
    Public Class clsCharTranslation

        Public Enum CharTranslationModes
            TJ_Ansi
        End Enum

        ''' <summary>
        ''' The ANSI character of each host byte from &amp;HA1 to &amp;HFE.
        ''' </summary>
        Private Const HostToAnsi As String = "ÀÂÈÊËÎÏ´`ˆ¨˜ÙÛ₤¯Ýý°ÇçÑñ¡¿¤£¥§ƒ¢âêôûáéóúàèòùäëöüÅîØÆåíøæÄìÖÜÉïßÔÁÃãÐðÍÌÓÒÕõŠšÚŸÿÞþ·µ¶¾—¼½ªº«■»±"
        Private Const FirstHostByte As Integer = &HA1

        Private mMode As CharTranslationModes = CharTranslationModes.TJ_Ansi

        Public Sub SetTranslationMode(ByVal Mode As CharTranslationModes)
            mMode = Mode
        End Sub

        ''' <summary>
        ''' ToHost turns ANSI text into host bytes, otherwise host bytes into ANSI text. A character
        ''' the other set lacks is left as it is; Nothing reads as an empty text.
        ''' </summary>
        Public Function CharTranslate(ByVal Text As String, ByVal ToHost As Boolean) As String
            Dim sbResult As New System.Text.StringBuilder
            Dim intPos As Integer

            For Each chr As Char In If(Text, "")
                If AscW(chr) < 128 Then
                    sbResult.Append(chr)
                ElseIf ToHost Then
                    intPos = HostToAnsi.IndexOf(chr)
                    sbResult.Append(If(intPos < 0, chr, ChrW(FirstHostByte + intPos)))
                Else
                    intPos = AscW(chr) - FirstHostByte
                    sbResult.Append(If(intPos >= 0 AndAlso intPos < HostToAnsi.Length, HostToAnsi(intPos), chr))
                End If
            Next
            Return sbResult.ToString
        End Function

    End Class

End Namespace
