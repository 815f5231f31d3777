' Stand-in for the Windows Shell automation objects (COM "Shell.Application" and the Shell32
' interop types), which exist only on Windows and which no package registry serves. Own code
' written from its one caller in src/ (frmTimecode.GetLnkTarget) and not recalled from the
' maker's. It carries only what that caller uses: Shell.Application.NameSpace(dir).Items().Item(name)
' .GetLink() cast to Shell32.ShellLinkObject, whose Target.Path is the shortcut's target. The
' target is read from the .lnk file itself, following the published Shell Link binary format
' ([MS-SHLLINK]): the header, the optional LinkTargetIDList, the LinkInfo paths, and StringData.
' CreateObject("Shell.Application") finds Shell32.Shell through its ProgId attribute.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Shell32

    ''' <summary>The Shell.Application object: opens folders by path.</summary>
    <ComVisible(True), ProgId("Shell.Application")>
    Public Class Shell
        ''' <summary>The folder at dir, or Nothing if there is no such folder.</summary>
        Public Function [NameSpace](dir As Object) As Folder
            Dim path As String = CStr(dir)
            If Not Directory.Exists(path) Then Return Nothing
            Return New Folder(path)
        End Function
    End Class

    Public Class Folder
        Private ReadOnly m_path As String

        Friend Sub New(path As String)
            m_path = path
        End Sub

        Public Function Items() As FolderItems
            Return New FolderItems(m_path)
        End Function
    End Class

    Public Class FolderItems
        Private ReadOnly m_dir As String

        Friend Sub New(dir As String)
            m_dir = dir
        End Sub

        ''' <summary>The file or folder called name in this folder, or Nothing if there is none.</summary>
        Public Function Item(name As Object) As FolderItem
            Dim full As String = System.IO.Path.Combine(m_dir, CStr(name))
            If Not File.Exists(full) AndAlso Not Directory.Exists(full) Then Return Nothing
            Return New FolderItem(full)
        End Function
    End Class

    Public Class FolderItem
        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String

        ''' <summary>The shortcut this item holds; throws InvalidDataException if it is not one.</summary>
        Public Function GetLink() As Object
            Return New ShellLinkObject(ShellLinkReader.ReadTarget(Path))
        End Function
    End Class

    Public Class ShellLinkObject
        Friend Sub New(targetPath As String)
            Target = New FolderItem(targetPath)
        End Sub

        ''' <summary>The item the shortcut points to (which need not exist on this machine).</summary>
        Public ReadOnly Property Target As FolderItem
    End Class

    ''' <summary>Reads the target path out of a Shell Link (.lnk) file.</summary>
    Friend NotInheritable Class ShellLinkReader
        Private Const HeaderSize As Integer = &H4C
        Private Const HasLinkTargetIDList As Integer = &H1
        Private Const HasLinkInfo As Integer = &H2
        Private Const HasName As Integer = &H4
        Private Const HasRelativePath As Integer = &H8
        Private Const IsUnicode As Integer = &H80
        Private Const VolumeIDAndLocalBasePath As Integer = &H1
        Private Const CommonNetworkRelativeLinkAndPathSuffix As Integer = &H2
        Private Shared ReadOnly LinkClsid As New Guid("00021401-0000-0000-C000-000000000046")

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The LinkInfo path (local base path or network share name, plus the common suffix),
        ''' preferring the Unicode forms; failing that, the relative path from StringData taken
        ''' from the shortcut's own folder.
        ''' </summary>
        Public Shared Function ReadTarget(lnkPath As String) As String
            Dim data As Byte() = File.ReadAllBytes(lnkPath)
            If data.Length < HeaderSize OrElse BitConverter.ToInt32(data, 0) <> HeaderSize OrElse
               New Guid(Slice(data, 4, 16)) <> LinkClsid Then
                Throw New InvalidDataException(lnkPath & " is not a shell link")
            End If
            Dim flags As Integer = BitConverter.ToInt32(data, &H14)
            Dim pos As Integer = HeaderSize
            If (flags And HasLinkTargetIDList) <> 0 Then
                pos += 2 + BitConverter.ToUInt16(data, pos)
            End If

            Dim target As String = ""
            If (flags And HasLinkInfo) <> 0 Then
                target = ReadLinkInfo(data, pos)
                pos += BitConverter.ToInt32(data, pos)
            End If
            If target <> "" Then Return target

            ' StringData: NAME_STRING comes first, then RELATIVE_PATH.
            Dim unicode As Boolean = (flags And IsUnicode) <> 0
            If (flags And HasName) <> 0 Then ReadCountedString(data, pos, unicode)
            If (flags And HasRelativePath) <> 0 Then
                Dim relative As String = ReadCountedString(data, pos, unicode)
                Return System.IO.Path.GetFullPath(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(lnkPath), relative.Replace("\"c, System.IO.Path.DirectorySeparatorChar)))
            End If
            Throw New InvalidDataException(lnkPath & " holds no target path")
        End Function

        ''' <summary>The full target path stored in the LinkInfo structure at start, or "".</summary>
        Private Shared Function ReadLinkInfo(data As Byte(), start As Integer) As String
            Dim infoHeaderSize As Integer = BitConverter.ToInt32(data, start + 4)
            Dim infoFlags As Integer = BitConverter.ToInt32(data, start + 8)
            Dim basePathOffset As Integer = BitConverter.ToInt32(data, start + 16)
            Dim networkOffset As Integer = BitConverter.ToInt32(data, start + 20)
            Dim suffixOffset As Integer = BitConverter.ToInt32(data, start + 24)
            Dim hasUnicode As Boolean = infoHeaderSize >= &H24

            Dim suffix As String = ""
            If hasUnicode AndAlso BitConverter.ToInt32(data, start + 32) <> 0 Then
                suffix = ReadZString(data, start + BitConverter.ToInt32(data, start + 32), True)
            ElseIf suffixOffset <> 0 Then
                suffix = ReadZString(data, start + suffixOffset, False)
            End If

            Dim basePath As String = ""
            If (infoFlags And VolumeIDAndLocalBasePath) <> 0 Then
                If hasUnicode AndAlso BitConverter.ToInt32(data, start + 28) <> 0 Then
                    basePath = ReadZString(data, start + BitConverter.ToInt32(data, start + 28), True)
                Else
                    basePath = ReadZString(data, start + basePathOffset, False)
                End If
            ElseIf (infoFlags And CommonNetworkRelativeLinkAndPathSuffix) <> 0 Then
                ' CommonNetworkRelativeLink: size, flags, NetNameOffset, ..., and from offset
                ' &H14 on (when NetNameOffset is past it) NetNameOffsetUnicode.
                Dim net As Integer = start + networkOffset
                Dim netNameOffset As Integer = BitConverter.ToInt32(data, net + 8)
                If netNameOffset > &H14 Then
                    basePath = ReadZString(data, net + BitConverter.ToInt32(data, net + &H14), True)
                Else
                    basePath = ReadZString(data, net + netNameOffset, False)
                End If
                If basePath <> "" AndAlso suffix <> "" AndAlso Not basePath.EndsWith("\") Then basePath &= "\"
            End If
            If basePath = "" Then Return ""
            Return basePath & suffix
        End Function

        ''' <summary>A StringData entry: a 16-bit character count, then the characters.</summary>
        Private Shared Function ReadCountedString(data As Byte(), ByRef pos As Integer, unicode As Boolean) As String
            Dim count As Integer = BitConverter.ToUInt16(data, pos)
            Dim byteCount As Integer = If(unicode, count * 2, count)
            Dim s As String = If(unicode, Encoding.Unicode, AnsiEncoding()).GetString(data, pos + 2, byteCount)
            pos += 2 + byteCount
            Return s
        End Function

        ''' <summary>A NUL-terminated string: UTF-16 when unicode, else in the ANSI code page.</summary>
        Private Shared Function ReadZString(data As Byte(), pos As Integer, unicode As Boolean) As String
            Dim unitSize As Integer = If(unicode, 2, 1)
            Dim e As Integer = pos
            While e + unitSize <= data.Length AndAlso (data(e) <> 0 OrElse (unicode AndAlso data(e + 1) <> 0))
                e += unitSize
            End While
            Return If(unicode, Encoding.Unicode, AnsiEncoding()).GetString(data, pos, e - pos)
        End Function

        ''' <summary>
        ''' Non-Unicode strings are in the writing machine's code page; Western Windows (1252) is
        ''' assumed, since this machine's own default may differ.
        ''' </summary>
        Private Shared Function AnsiEncoding() As Encoding
            Try
                Return Encoding.GetEncoding(1252)
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException
                Return Encoding.Default
            End Try
        End Function

        Private Shared Function Slice(data As Byte(), start As Integer, count As Integer) As Byte()
            Dim part(count - 1) As Byte
            Array.Copy(data, start, part, 0, count)
            Return part
        End Function
    End Class

End Namespace
