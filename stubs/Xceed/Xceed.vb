' Stand-in for Xceed Zip for .NET / Xceed FileSystem: the members allaBex uses to list and extract
' zip archives (optionally password-protected), reading them through DotNetZip. Writing into an
' archive is not used by the program and is not provided.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Xceed.FileSystem

    Public MustInherit Class FileSystemItem
        Public MustOverride ReadOnly Property FullName As String
    End Class

    Public MustInherit Class AbstractFile
        Inherits FileSystemItem
        ' Path below the folder that listed the file, with "/" separators.
        Friend RelativeName As String
        Friend MustOverride Sub CopyTo(output As Stream)
    End Class

    Public MustInherit Class AbstractFolder
        Inherits FileSystemItem

        Public MustOverride Function GetFiles(recursive As Boolean, Optional filter As NameFilter = Nothing) As AbstractFile()

        Friend Overridable Sub WriteFile(relativeName As String, replaceExisting As Boolean, write As Action(Of Stream))
            ' Only DiskFolder overrides this, so copying files into a ZipArchive throws here,
            ' whereas Xceed writes them into the archive.
            Throw New NotSupportedException("Files can only be copied to a DiskFolder.")
        End Sub

        ' Copies the matching files into destFolder, keeping their paths below this folder.
        Public Sub CopyFilesTo(events As Xceed.Zip.ZipEvents, userData As Object, destFolder As AbstractFolder, recursive As Boolean, replaceExistingFiles As Boolean, filter As NameFilter)
            ' The events and userData arguments are ignored, so no events are raised during the
            ' copy, unlike Xceed, which reports through the ZipEvents it is given.
            For Each f As AbstractFile In GetFiles(recursive, filter)
                destFolder.WriteFile(f.RelativeName, replaceExistingFiles, AddressOf f.CopyTo)
            Next
        End Sub
    End Class

    Public Class DiskFile
        Inherits AbstractFile
        Private ReadOnly m_path As String

        Public Sub New(fullName As String)
            m_path = fullName
            RelativeName = Path.GetFileName(fullName)
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_path
            End Get
        End Property

        Friend Overrides Sub CopyTo(output As Stream)
            Using s As FileStream = File.OpenRead(m_path)
                s.CopyTo(output)
            End Using
        End Sub
    End Class

    Public Class DiskFolder
        Inherits AbstractFolder
        Private ReadOnly m_path As String

        Public Sub New(fullName As String)
            m_path = fullName
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_path
            End Get
        End Property

        Public Overrides Function GetFiles(recursive As Boolean, Optional filter As NameFilter = Nothing) As AbstractFile()
            Dim root As String = Path.GetFullPath(m_path).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Return (From p In Directory.GetFiles(root, "*", If(recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                    Where NameFilter.Matches(filter, Path.GetFileName(p))
                    Select New DiskFile(p) With {.RelativeName = p.Substring(root.Length).Replace(Path.DirectorySeparatorChar, "/"c)}).ToArray()
        End Function

        ' Refuses names that would land outside the folder ("../x", rooted names).
        Friend Overrides Sub WriteFile(relativeName As String, replaceExisting As Boolean, write As Action(Of Stream))
            Dim root As String = Path.GetFullPath(m_path).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim target As String = Path.GetFullPath(Path.Combine(root, relativeName.TrimStart("/"c, "\"c)))
            If Not target.StartsWith(root, StringComparison.Ordinal) Then Throw New IOException("Zip entry outside the destination folder: " & relativeName)
            If File.Exists(target) AndAlso Not replaceExisting Then Return
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            Using o As FileStream = File.Create(target)
                write(o)
            End Using
        End Sub
    End Class

    ' Wildcard on the file name, * and ?, case-insensitive; "*.*" also matches names without a dot.
    Public Class NameFilter
        Private ReadOnly m_re As Regex

        Public Sub New(wildcard As String)
            m_re = If(wildcard = "*.*", New Regex(""), New Regex("^" & Regex.Escape(wildcard).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase))
        End Sub

        Friend Shared Function Matches(filter As NameFilter, name As String) As Boolean
            Return filter Is Nothing OrElse filter.m_re.IsMatch(name)
        End Function
    End Class

End Namespace

Namespace Xceed.Zip

    Public Class Licenser
        Public Shared Property LicenseKey As String
    End Class

    ' Carries the progress events of a copy; the program subscribes to none.
    Public Class ZipEvents
    End Class

    Public Class ZipArchive
        Inherits Xceed.FileSystem.AbstractFolder
        Private ReadOnly m_file As Xceed.FileSystem.AbstractFile

        Public Sub New(zipFile As Xceed.FileSystem.AbstractFile)
            m_file = zipFile
        End Sub

        Public Property DefaultDecryptionPassword As String

        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_file.FullName
            End Get
        End Property

        ' The archive is opened for each call and closed again, so the zip file can be deleted after.
        Friend Function Use(Of T)(f As Func(Of Ionic.Zip.ZipFile, T)) As T
            Using s As FileStream = File.OpenRead(m_file.FullName), z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(s)
                If Not String.IsNullOrEmpty(DefaultDecryptionPassword) Then z.Password = DefaultDecryptionPassword
                Return f(z)
            End Using
        End Function

        Public Overrides Function GetFiles(recursive As Boolean, Optional filter As Xceed.FileSystem.NameFilter = Nothing) As Xceed.FileSystem.AbstractFile()
            Return Use(Function(z) (From en In z.Entries
                                    Where Not en.IsDirectory AndAlso (recursive OrElse Not en.FileName.Contains("/")) AndAlso Xceed.FileSystem.NameFilter.Matches(filter, Path.GetFileName(en.FileName))
                                    Select CType(New ZippedFile(Me, en.FileName), Xceed.FileSystem.AbstractFile)).ToArray())
        End Function
    End Class

    ' A file inside a ZipArchive; FullName is its path in the archive with a leading "/".
    Friend Class ZippedFile
        Inherits Xceed.FileSystem.AbstractFile
        Private ReadOnly m_archive As ZipArchive

        Public Sub New(archive As ZipArchive, entryName As String)
            m_archive = archive
            RelativeName = entryName
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return "/" & RelativeName
            End Get
        End Property

        Friend Overrides Sub CopyTo(output As Stream)
            m_archive.Use(Function(z)
                              z(RelativeName).Extract(output)
                              Return True
                          End Function)
        End Sub
    End Class

End Namespace
