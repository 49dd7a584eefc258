' Stand-in for the native-API library System.WindowsNT: NT paths and files, kept as local files.

Namespace System.WindowsNT.IO

    Public NotInheritable Class Path
        Private Const NTPrefix As String = "\??\"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The names on a key path from the root down: \REGISTRY\MACHINE\A gives REGISTRY,
        ''' MACHINE, A.
        ''' </summary>
        Public Shared Function GetAncestory(ByVal keyPath As String) As String()
            Return keyPath.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        ''' <summary>
        ''' A file name in the NT object namespace: the full local path behind \??\.
        ''' </summary>
        Public Shared Function ToNTPath(ByVal fileName As String) As String
            Return NTPrefix & Global.System.IO.Path.GetFullPath(fileName)
        End Function

        Friend Shared Function ToLocalPath(ByVal ntPath As String) As String
            If ntPath.StartsWith(NTPrefix, StringComparison.Ordinal) Then Return ntPath.Substring(NTPrefix.Length)
            Return ntPath
        End Function
    End Class

    Public Enum FileAccessMask
        MaximumAllowed = &H2000000
    End Enum

    <Flags()> _
    Public Enum FileShare
        Read = 1
        Write = 2
        Delete = 4
    End Enum

    Public Enum FileCreateOptions
        None = 0
    End Enum

    Public Enum FileOpenInformation
        Opened = 1
    End Enum

    Public MustInherit Class NtFile
        Implements IDisposable

        Friend ReadOnly Stream As Global.System.IO.FileStream

        Protected Sub New(ByVal ntPath As String, ByVal mode As Global.System.IO.FileMode, ByVal share As FileShare)
            Stream = New Global.System.IO.FileStream(Path.ToLocalPath(ntPath), mode, Global.System.IO.FileAccess.ReadWrite, CType(share, Global.System.IO.FileShare))
        End Sub

        ''' <summary>
        ''' Opens a file that exists.
        ''' </summary>
        Public Shared Function Open(ByVal ntPath As String, ByVal access As FileAccessMask, ByVal attributes As AllowedObjectAttributes, ByVal share As FileShare, ByVal options As FileCreateOptions, ByRef openInformation As FileOpenInformation, ByVal errors As ErrorsNotToThrow) As NtFile
            Dim file As New NtNonDirectoryFile(ntPath, Global.System.IO.FileMode.Open, share)
            openInformation = FileOpenInformation.Opened
            Return file
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Stream.Dispose()
        End Sub
    End Class

    Public Class NtNonDirectoryFile
        Inherits NtFile

        ''' <summary>
        ''' Opens the file, or creates it when it does not exist.
        ''' </summary>
        Public Sub New(ByVal ntPath As String, ByVal access As FileAccessMask, ByVal share As FileShare, ByVal options As FileCreateOptions)
            MyBase.New(ntPath, Global.System.IO.FileMode.OpenOrCreate, share)
        End Sub

        Friend Sub New(ByVal ntPath As String, ByVal mode As Global.System.IO.FileMode, ByVal share As FileShare)
            MyBase.New(ntPath, mode, share)
        End Sub
    End Class

End Namespace
