' Stand-in for the native-API library System.WindowsNT: its C-style string escaping helper.
Namespace System.Text

    ''' <summary>
    ''' Escapes and unescapes strings the way C string literals are written.
    ''' </summary>
    Public NotInheritable Class CStrings
        Private Const Plain As String = "\""" & ControlChars.NullChar & ChrW(7) & ControlChars.Back & ControlChars.Tab & ControlChars.Lf & ControlChars.VerticalTab & ControlChars.FormFeed & ControlChars.Cr
        Private Const Escaped As String = "\""0abtnvfr"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Backslash, quote and control characters become escapes; other control characters
        ''' become \x and four hexadecimal digits.
        ''' </summary>
        Public Shared Function CEscape(ByVal value As String) As String
            Dim result As New StringBuilder(value.Length)

            For Each c As Char In value
                Dim index As Integer = Plain.IndexOf(c)

                If index >= 0 Then
                    result.Append("\"c).Append(Escaped(index))
                ElseIf Char.IsControl(c) Then
                    result.AppendFormat("\x{0:x4}", AscW(c))
                Else
                    result.Append(c)
                End If
            Next

            Return result.ToString()
        End Function

        ''' <summary>
        ''' The reverse of CEscape; \x takes one to four hexadecimal digits. A bad or unfinished
        ''' escape throws FormatException.
        ''' </summary>
        Public Shared Function CUnescape(ByVal value As String) As String
            Dim result As New StringBuilder(value.Length)
            Dim i As Integer = 0

            Do While i < value.Length
                Dim c As Char = value(i)
                i += 1

                If c <> "\"c Then
                    result.Append(c)
                ElseIf i = value.Length Then
                    Throw New FormatException("The string ends inside an escape sequence.")
                Else
                    c = value(i)
                    i += 1
                    Dim index As Integer = Escaped.IndexOf(c)
                    Dim digits As Integer = 0

                    Do While c = "x"c AndAlso digits < 4 AndAlso i + digits < value.Length AndAlso Uri.IsHexDigit(value(i + digits))
                        digits += 1
                    Loop

                    If index >= 0 Then
                        result.Append(Plain(index))
                    ElseIf digits > 0 Then
                        result.Append(ChrW(Convert.ToInt32(value.Substring(i, digits), 16)))
                        i += digits
                    Else
                        Throw New FormatException(String.Format("""\{0}"" is not a valid escape sequence.", c))
                    End If
                End If
            Loop

            Return result.ToString()
        End Function

    End Class

End Namespace
