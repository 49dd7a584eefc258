' Stand-in for the native-API library System.WindowsNT: typed registry value data. A value is
' stored as its type and raw bytes, and read back by parsing those bytes by type.
Imports System.Text

Namespace System.WindowsNT.Registry

    Public Enum RegValueType
        None = 0
        SZ = 1
        ExpandSZ = 2
        Binary = 3
        DWord = 4
        DWordBigEndian = 5
        Link = 6
        MultiSZ = 7
        ResourceList = 8
        FullResourceDescriptor = 9
        ResourceRequirementList = 10
        QWordLittleEndian = 11
    End Enum

    Public MustInherit Class RegistryValueData
        Private ReadOnly _type As RegValueType

        Protected Sub New(ByVal type As RegValueType)
            _type = type
        End Sub

        Public ReadOnly Property Type() As RegValueType
            Get
                Return _type
            End Get
        End Property

        Friend MustOverride Function ToBytes() As Byte()

        ''' <summary>
        ''' The size of the raw bytes that this data is stored as.
        ''' </summary>
        Public Function GetMarshaledSize() As Integer
            Return ToBytes().Length
        End Function

        Friend Shared Function Parse(ByVal type As RegValueType, ByVal data As Byte()) As RegistryValueData
            Select Case type
                Case RegValueType.SZ
                    Return New SZ(Terminated(data, 1))
                Case RegValueType.ExpandSZ
                    Return New ExpandSZ(Terminated(data, 1))
                Case RegValueType.MultiSZ
                    Return New MultiSZ(Terminated(data, 2))
                Case RegValueType.DWord
                    Return New DWordLittleEndian(BitConverter.ToInt32(Sized(data, 4), 0))
                Case RegValueType.DWordBigEndian
                    Dim bytes As Byte() = Sized(data, 4)
                    Array.Reverse(bytes)
                    Return New DWordBigEndian(BitConverter.ToInt32(bytes, 0))
                Case RegValueType.QWordLittleEndian
                    Return New QWordLittleEndian(BitConverter.ToInt64(Sized(data, 8), 0))
                Case RegValueType.Binary
                    Return New Binary(data)
                Case RegValueType.Link
                    Return New Link(data)
                Case RegValueType.FullResourceDescriptor
                    Return New FullResourceDescriptor(data)
                Case RegValueType.ResourceList
                    Return New ResourceList(data)
                Case RegValueType.ResourceRequirementList
                    Return New ResourceRequirementList(data)
                Case Else
                    Throw New NotSupportedException(String.Format("Values of type {0} are not supported.", type))
            End Select
        End Function

        ''' <summary>
        ''' The UTF-16 text of the bytes, less up to nullCount terminating null characters.
        ''' </summary>
        Private Shared Function Terminated(ByVal data As Byte(), ByVal nullCount As Integer) As String
            Dim text As String = Encoding.Unicode.GetString(data)
            Dim length As Integer = text.Length

            Do While nullCount > 0 AndAlso length > 0 AndAlso text(length - 1) = ControlChars.NullChar
                length -= 1
                nullCount -= 1
            Loop

            Return text.Substring(0, length)
        End Function

        ''' <summary>
        ''' The first size bytes, padded with zeros when there are fewer.
        ''' </summary>
        Private Shared Function Sized(ByVal data As Byte(), ByVal size As Integer) As Byte()
            Dim bytes(size - 1) As Byte
            Array.Copy(data, bytes, Math.Min(size, data.Length))
            Return bytes
        End Function
    End Class

    ''' <summary>
    ''' String data, stored as UTF-16 followed by its terminating null characters.
    ''' </summary>
    Public MustInherit Class StringValueData
        Inherits RegistryValueData

        Private ReadOnly _value As String
        Private ReadOnly _nullCount As Integer

        Protected Sub New(ByVal value As String, ByVal nullCount As Integer, ByVal type As RegValueType)
            MyBase.New(type)
            _value = value
            _nullCount = nullCount
        End Sub

        Friend Overrides Function ToBytes() As Byte()
            Return Encoding.Unicode.GetBytes(_value & New String(ControlChars.NullChar, _nullCount))
        End Function

        Public Overrides Function ToString() As String
            Return _value
        End Function
    End Class

    Public Class SZ
        Inherits StringValueData

        Public Sub New(ByVal value As String)
            MyBase.New(value, 1, RegValueType.SZ)
        End Sub
    End Class

    Public Class ExpandSZ
        Inherits StringValueData

        Public Sub New(ByVal value As String)
            MyBase.New(value, 1, RegValueType.ExpandSZ)
        End Sub
    End Class

    ''' <summary>
    ''' Several strings, given and shown joined with null characters.
    ''' </summary>
    Public Class MultiSZ
        Inherits StringValueData

        Public Sub New(ByVal value As String)
            MyBase.New(value, 2, RegValueType.MultiSZ)
        End Sub
    End Class

    ''' <summary>
    ''' Raw bytes, shown as the UTF-16 text that they hold.
    ''' </summary>
    Public MustInherit Class ByteValueData
        Inherits RegistryValueData

        Private ReadOnly _value As Byte()

        Protected Sub New(ByVal value As Byte(), ByVal type As RegValueType)
            MyBase.New(type)
            _value = value
        End Sub

        Friend Overrides Function ToBytes() As Byte()
            Return _value
        End Function

        Public Overrides Function ToString() As String
            Return Encoding.Unicode.GetString(_value)
        End Function
    End Class

    Public Class Binary
        Inherits ByteValueData

        Public Sub New(ByVal value As Byte())
            MyBase.New(value, RegValueType.Binary)
        End Sub
    End Class

    ''' <summary>
    ''' A symbolic link's target path, stored as UTF-16 without a terminator.
    ''' </summary>
    Public Class Link
        Inherits ByteValueData

        Public Sub New(ByVal value As Byte())
            MyBase.New(value, RegValueType.Link)
        End Sub

        Public Sub New(ByVal value As String)
            MyBase.New(Encoding.Unicode.GetBytes(value), RegValueType.Link)
        End Sub
    End Class

    Public Class FullResourceDescriptor
        Inherits ByteValueData

        Public Sub New(ByVal value As Byte())
            MyBase.New(value, RegValueType.FullResourceDescriptor)
        End Sub
    End Class

    Public Class ResourceList
        Inherits ByteValueData

        Public Sub New(ByVal value As Byte())
            MyBase.New(value, RegValueType.ResourceList)
        End Sub
    End Class

    Public Class ResourceRequirementList
        Inherits ByteValueData

        Public Sub New(ByVal value As Byte())
            MyBase.New(value, RegValueType.ResourceRequirementList)
        End Sub
    End Class

    Public Class DWordLittleEndian
        Inherits RegistryValueData

        Private ReadOnly _value As Integer

        Public Sub New(ByVal value As Integer)
            MyBase.New(RegValueType.DWord)
            _value = value
        End Sub

        Friend Overrides Function ToBytes() As Byte()
            Return BitConverter.GetBytes(_value)
        End Function

        Public Overrides Function ToString() As String
            Return _value.ToString()
        End Function
    End Class

    Public Class DWordBigEndian
        Inherits RegistryValueData

        Private ReadOnly _value As BigEndianInt

        Public Sub New(ByVal value As BigEndianInt)
            MyBase.New(RegValueType.DWordBigEndian)
            _value = value
        End Sub

        Friend Overrides Function ToBytes() As Byte()
            Dim bytes As Byte() = BitConverter.GetBytes(_value.Value)
            Array.Reverse(bytes)
            Return bytes
        End Function

        Public Overrides Function ToString() As String
            Return _value.ToString()
        End Function
    End Class

    Public Class QWordLittleEndian
        Inherits RegistryValueData

        Private ReadOnly _value As Long

        Public Sub New(ByVal value As Long)
            MyBase.New(RegValueType.QWordLittleEndian)
            _value = value
        End Sub

        Friend Overrides Function ToBytes() As Byte()
            Return BitConverter.GetBytes(_value)
        End Function

        Public Overrides Function ToString() As String
            Return _value.ToString()
        End Function
    End Class

End Namespace
