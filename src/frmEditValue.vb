' Lets the user type a registry value as text, choose its type with radio buttons, and turns the
' text into a RegistryValueData object when OK is clicked. The OK handler encodes or parses the
' text according to the checked button, stores the result in Input and closes the form, or shows
' an error and keeps the form open so the text can be corrected. SelectedType reads and sets which
' type button is checked, and NumberStyle switches numeric parsing between decimal and hexadecimal
' through the checkbox. The CheckedChanged handlers reshape the text box for numeric, string or
' byte-based types. Input is written only when a conversion succeeds, so a failed attempt leaves
' it as it was.
Imports System.Globalization
Imports System.WindowsNT.Explorer
Imports System.Text

Public Class frmEditValue
    ''' <summary>
    ''' All five numeric branches of btnOK_Click show this fixed text for a FormatException, while
    ''' the string branches show the exception's own message.
    ''' </summary>
    Private Const FORMAT_EXCEPTION_MESSAGE As String = _
        "An invalid value has been specified."

    ''' <summary>
    ''' Select Case True runs the first branch whose button is checked, in the listed order. Every
    ''' branch builds the new value fully before assigning Input and calling Close, so a thrown
    ''' exception leaves Input unchanged and the form open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Select Case True
            Case rbBinary.Checked
                ' The four byte-based types take the text's UTF-16 little-endian bytes with no
                ' unescaping and no error handling: "AB" becomes the four bytes 41 00 42 00, and
                ' an empty box gives zero bytes.
                Me.Input = New Binary(System.Text.Encoding.Unicode.GetBytes(txtMain.Text))
                Me.Close()

            Case rbFullResourceDescriptor.Checked
                Me.Input = New FullResourceDescriptor(System.Text.Encoding.Unicode.GetBytes(txtMain.Text))
                Me.Close()

            Case rbResourceList.Checked
                Me.Input = New ResourceList(System.Text.Encoding.Unicode.GetBytes(txtMain.Text))
                Me.Close()

            Case rbResourceRequirementList.Checked
                Me.Input = New ResourceRequirementList(System.Text.Encoding.Unicode.GetBytes(txtMain.Text))
                Me.Close()

            Case rbLink.Checked
                Try
                    ' Any exception from unescaping or from the constructor is caught, and its own
                    ' message is shown instead of a fixed one.
                    Me.Input = New Link(System.Text.CStrings.CUnescape(txtMain.Text))
                    Me.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "String Escaping Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbDWord.Checked
                Try
                    ' With the checkbox set, the text is read as hexadecimal digits only, with no
                    ' sign or 0x prefix, and "FFFFFFFF" parses to -1. In decimal a leading sign
                    ' and surrounding white space are allowed, and "4294967295" raises
                    ' OverflowException.
                    Dim value As Integer = Integer.Parse(Me.txtMain.Text, Me.NumberStyle)
                    ' Writing the field directly has the same effect as the Input setter, which
                    ' only stores the value. This button and rbDWordLittleEndian both produce a
                    ' DWordLittleEndian.
                    Me._input = New DWordLittleEndian(value)
                    Me.Close()
                Catch ex As FormatException
                    MessageBox.Show(FORMAT_EXCEPTION_MESSAGE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As OverflowException
                    MessageBox.Show(GetOverflowMessage(Integer.MinValue, Integer.MaxValue), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbDWordLittleEndian.Checked
                Try
                    Dim value As Integer = Integer.Parse(txtMain.Text, Me.NumberStyle)
                    Me.Input = New DWordLittleEndian(value)
                    Me.Close()
                Catch ex As FormatException
                    MessageBox.Show(FORMAT_EXCEPTION_MESSAGE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As OverflowException
                    MessageBox.Show(GetOverflowMessage(Integer.MinValue, Integer.MaxValue), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbDWordBigEndian.Checked
                Try
                    Dim value As Integer = Integer.Parse(txtMain.Text, Me.NumberStyle)
                    ' Parsing and error handling match the little-endian branch; only the wrapper
                    ' type differs.
                    Me.Input = New DWordBigEndian(value)
                    Me.Close()
                Catch ex As FormatException
                    MessageBox.Show(FORMAT_EXCEPTION_MESSAGE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As OverflowException
                    MessageBox.Show(GetOverflowMessage(Integer.MinValue, Integer.MaxValue), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbExpandSZ.Checked
                Try
                    Me.Input = New ExpandSZ(System.Text.CStrings.CUnescape(txtMain.Text))
                    Me.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "String Escaping Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbMultiSZ.Checked
                ' Each line break typed in the box becomes a null separator, so "a" CRLF "b" turns
                ' into "a", null, "b". The replacement acts on the raw text before unescaping, and
                ' a lone LF (the line break that Mono's box types) counts as one too; a lone CR is
                ' left as it is.
                Dim value As String = txtMain.Text.Replace(vbCrLf, vbLf).Replace(vbLf, Microsoft.VisualBasic.ControlChars.NullChar)
                Try
                    Me.Input = New MultiSZ(System.Text.CStrings.CUnescape(value))
                    Me.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "String Escaping Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbQWord.Checked
                Try
                    ' Parsing into a Long widens the decimal range to Long.MinValue through
                    ' Long.MaxValue, and in hexadecimal "FFFFFFFFFFFFFFFF" gives -1. rbQWord and
                    ' rbQWordLittleEndian both produce a QWordLittleEndian.
                    Dim value As Long = Long.Parse(txtMain.Text, Me.NumberStyle)
                    Me.Input = New QWordLittleEndian(value)
                    Me.Close()
                Catch ex As FormatException
                    MessageBox.Show(FORMAT_EXCEPTION_MESSAGE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As OverflowException
                    MessageBox.Show(GetOverflowMessage(Long.MinValue, Long.MaxValue), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbQWordLittleEndian.Checked
                Try
                    Dim value As Long = Long.Parse(txtMain.Text, Me.NumberStyle)
                    Me.Input = New QWordLittleEndian(value)
                    Me.Close()
                Catch ex As FormatException
                    MessageBox.Show(FORMAT_EXCEPTION_MESSAGE, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As OverflowException
                    MessageBox.Show(GetOverflowMessage(Long.MinValue, Long.MaxValue), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Case rbSZ.Checked
                Try
                    Me.Input = New SZ(System.Text.CStrings.CUnescape(txtMain.Text))
                    Me.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "String Escaping Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            ' Reached when no type button is checked; nothing is assigned and the form stays open.
            Case Else
                MessageBox.Show("No type was selected.")
        End Select
    End Sub

    ''' <summary>
    ''' Generic, so one method formats both Integer and Long bounds; for Integer it reads "...range
    ''' of -2147483648 to 2147483647." The bounds shown are the signed ones even in hexadecimal
    ''' mode.
    ''' </summary>
    Private Shared Function GetOverflowMessage(Of T)(ByVal minValue As T, ByVal maxValue As T) As String
        Return String.Format("The specified value was not in the allowed range of {0} to {1}.", minValue, maxValue)
    End Function


    ''' <summary>
    ''' Holds the converted value. It starts as Nothing, and btnOK_Click assigns it only after a
    ''' successful conversion.
    ''' </summary>
    Public Property Input() As RegistryValueData
        Get
            Return Me._input
        End Get
        Set(ByVal value As RegistryValueData)
            Me._input = value
        End Set
    End Property

    ''' <summary>
    ''' Public backing field of Input; btnOK_Click writes it directly in the rbDWord branch and
    ''' through the property elsewhere.
    ''' </summary>
    Public _input As RegistryValueData

    ''' <summary>
    ''' Typed replacement for the Visual Basic IIf function, selected explicitly by the (Of
    ''' NumberStyles) call so the result needs no cast from Object. As with any method call, both
    ''' arguments are evaluated before the choice is made.
    ''' </summary>
    Private Shared Function IIf(Of T)(ByVal condition As Boolean, ByVal ifTrue As T, ByVal ifFalse As T) As T
        If condition Then
            Return ifTrue
        Else
            Return ifFalse
        End If
    End Function

    Public ReadOnly Property NumberStyle() As NumberStyles
        Get
            ' Read afresh at each parse, so toggling the checkbox between attempts changes how the
            ' same text is read: "10" is ten in decimal and sixteen in hexadecimal.
            Return IIf(Of NumberStyles)(Me.chkHexadecimal.Checked, NumberStyles.HexNumber, NumberStyles.Integer)
        End Get
    End Property

    ''' <summary>
    ''' The getter and setter are not exact inverses: both DWord buttons read back as DWord, but
    ''' setting DWord checks rbDWord, and the two QWord buttons behave the same way.
    ''' </summary>
    Public Property SelectedType() As RegValueType
        Get
            ' Nothing gives the enumeration's zero value, which is what the getter returns when no
            ' button is checked.
            Dim value As RegValueType = Nothing
            With Me
                Select Case True
                    Case .rbDWord.Checked
                        value = RegValueType.DWord
                    Case .rbDWordLittleEndian.Checked
                        value = RegValueType.DWord
                    Case .rbDWordBigEndian.Checked
                        value = RegValueType.DWordBigEndian
                    Case .rbQWord.Checked
                        value = RegValueType.QWordLittleEndian
                    Case .rbQWordLittleEndian.Checked
                        value = RegValueType.QWordLittleEndian
                    Case .rbSZ.Checked
                        value = RegValueType.SZ
                    Case .rbExpandSZ.Checked
                        value = RegValueType.ExpandSZ
                    Case .rbMultiSZ.Checked
                        value = RegValueType.MultiSZ
                    Case .rbBinary.Checked
                        value = RegValueType.Binary
                    Case .rbLink.Checked
                        value = RegValueType.Link
                    Case .rbFullResourceDescriptor.Checked
                        value = RegValueType.FullResourceDescriptor
                    Case .rbResourceList.Checked
                        value = RegValueType.ResourceList
                    Case .rbResourceRequirementList.Checked
                        value = RegValueType.ResourceRequirementList
                End Select
            End With
            Return value
        End Get
        Set(ByVal value As RegValueType)
            With Me
                Select Case value
                    Case RegValueType.DWord
                        .rbDWord.Checked = True
                    Case RegValueType.DWordBigEndian
                        .rbDWordBigEndian.Checked = True
                    Case RegValueType.QWordLittleEndian
                        .rbQWord.Checked = True
                    Case RegValueType.SZ
                        .rbSZ.Checked = True
                    Case RegValueType.ExpandSZ
                        .rbExpandSZ.Checked = True
                    Case RegValueType.MultiSZ
                        .rbMultiSZ.Checked = True
                    Case RegValueType.Binary
                        .rbBinary.Checked = True
                    Case RegValueType.Link
                        .rbLink.Checked = True
                    Case RegValueType.FullResourceDescriptor
                        .rbFullResourceDescriptor.Checked = True
                    Case RegValueType.ResourceList
                        .rbResourceList.Checked = True
                    Case RegValueType.ResourceRequirementList
                        .rbResourceRequirementList.Checked = True
                    ' Any value not listed throws before any button changes.
                    Case Else
                        Throw New NotSupportedException
                End Select
            End With
        End Set
    End Property

    ''' <summary>
    ''' CheckedChanged also fires when a button becomes unchecked, so the If lets only the newly
    ''' checked button reconfigure the box. Numeric types keep Enter and Tab out of the text and
    ''' wrap long input with only a vertical scroll bar.
    ''' </summary>
    Private Sub rbDWord_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbDWord.CheckedChanged
        If Me.rbDWord.Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same numeric layout as rbDWord.
    ''' </summary>
    Private Sub rbDWordLittleEndian_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbDWordLittleEndian.CheckedChanged
        If Me.rbDWordLittleEndian.Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same numeric layout as rbDWord.
    ''' </summary>
    Private Sub rbDWordBigEndian_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbDWordBigEndian.CheckedChanged
        If Me.rbDWordBigEndian.Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same numeric layout as rbDWord.
    ''' </summary>
    Private Sub rbQWord_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbQWord.CheckedChanged
        If Me.rbQWord.Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same numeric layout as rbDWord.
    ''' </summary>
    Private Sub rbQWordLittleEndian_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbQWordLittleEndian.CheckedChanged
        If Me.rbQWordLittleEndian.Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' String types accept Enter and Tab as text and turn wrapping off, so each typed line stays
    ''' one visual line.
    ''' </summary>
    Private Sub rbSZ_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbSZ.CheckedChanged
        If Me.rbSZ.Checked Then
            With Me.txtMain
                .AcceptsReturn = True
                .AcceptsTab = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Unwrapped lines matter most here, because btnOK_Click turns every line break into a
    ''' separator.
    ''' </summary>
    Private Sub rbMultiSZ_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbMultiSZ.CheckedChanged
        If Me.rbMultiSZ.Checked Then
            With Me.txtMain
                .AcceptsReturn = True
                .AcceptsTab = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same string layout as rbSZ.
    ''' </summary>
    Private Sub rbExpandSZ_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbExpandSZ.CheckedChanged
        If Me.rbExpandSZ.Checked Then
            With Me.txtMain
                .AcceptsReturn = True
                .AcceptsTab = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' One handler serves four buttons, so it tests the sender rather than a named button.
    ''' Byte-based types accept neither Enter nor Tab as text, yet show both scroll bars without
    ''' wrapping.
    ''' </summary>
    Private Sub rbBinary_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbBinary.CheckedChanged, rbResourceList.CheckedChanged, rbResourceRequirementList.CheckedChanged, rbFullResourceDescriptor.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            With Me.txtMain
                .AcceptsReturn = False
                .AcceptsTab = False
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Link text gets the same layout as the string types, with Enter and Tab accepted and no
    ''' wrapping.
    ''' </summary>
    Private Sub rbLink_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbLink.CheckedChanged
        If Me.rbLink.Checked Then
            With Me.txtMain
                .AcceptsReturn = True
                .AcceptsTab = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs when the form loads, before it is first shown, so the selection covers whatever text
    ''' the box holds at that moment.
    ''' </summary>
    Private Sub frmEditValue_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        With Me.txtMain
            ' Selects the whole text, so typing replaces it. Mono refuses the negative length
            ' that would select it backwards from its end. On an empty box this selects nothing.
            .Select(0, .TextLength)
        End With
    End Sub

End Class
