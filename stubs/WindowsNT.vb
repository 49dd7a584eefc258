' Stand-in for the native-API library System.WindowsNT: its shared types.
Namespace System.WindowsNT

    ''' <summary>
    ''' Object attributes for opening keys and files. Names in the stand-in registry are always
    ''' compared without case.
    ''' </summary>
    <Flags()> _
    Public Enum AllowedObjectAttributes
        CaseInsensitive = &H40
        OpenIf = &H80
        OpenLink = &H100
    End Enum

    Public Enum ErrorsNotToThrow
        None = 0
    End Enum

    Public Class NameChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' The handle of an open object; HandleReleased is raised once, when it is closed.
    ''' </summary>
    Public Class NtHandle
        Private _released As Boolean

        Public Event HandleReleased As EventHandler

        Friend ReadOnly Property IsReleased() As Boolean
            Get
                Return _released
            End Get
        End Property

        Friend Sub Release(ByVal owner As Object)
            If Not _released Then
                _released = True
                RaiseEvent HandleReleased(owner, EventArgs.Empty)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A 32-bit integer that is stored with its most significant byte first.
    ''' </summary>
    Public Structure BigEndianInt
        Public ReadOnly Value As Integer

        Public Sub New(ByVal value As Integer)
            Me.Value = value
        End Sub

        Public Shared Widening Operator CType(ByVal value As Integer) As BigEndianInt
            Return New BigEndianInt(value)
        End Operator

        Public Overrides Function ToString() As String
            Return Value.ToString()
        End Function
    End Structure

End Namespace

Namespace System.WindowsNT.Security

    <Flags()> _
    Public Enum SecurityInformation
        All = &HF
    End Enum

End Namespace
