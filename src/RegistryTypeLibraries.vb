Namespace RegistryTypeLibraries

    ''' <summary>
    ''' The type libraries registered under HKEY_CLASSES_ROOT\TypeLib, one per GUID and version.
    ''' </summary>
    Public Class TypeLibraries
        Implements IEnumerable

        ''' <summary>
        ''' GetAllFromRegistry fills this list, and FindByGUIDAndVersion and the enumerator read it.
        ''' Nothing clears it, so a second GetAllFromRegistry call adds every entry again.
        ''' </summary>
        Dim list As New List(Of TypeLibrary)

        ''' <summary>
        ''' Walks TypeLib\{guid}\{version} and adds one TypeLibrary per version key, so a GUID with
        ''' versions 1.0 and 2.0 gives two entries. If the TypeLib key is missing, it returns
        ''' without adding anything.
        ''' </summary>
        Public Sub GetAllFromRegistry()

            Dim typelibKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("TypeLib")
            If IsNothing(typelibKey) Then
                Exit Sub
            End If

            For Each guid As String In typelibKey.GetSubKeyNames
                Dim guidKey As Microsoft.Win32.RegistryKey = typelibKey.OpenSubKey(guid)
                For Each version As String In guidKey.GetSubKeyNames
                    Dim versionKey As Microsoft.Win32.RegistryKey = guidKey.OpenSubKey(version)
                    Dim tlb As New TypeLibrary
                    tlb.GUID = guid
                    tlb.Version = version
                    ' A version key with no default value leaves FullName Nothing.
                    tlb.FullName = versionKey.GetValue("")
                    tlb.PrimaryInteropAssemblyName = versionKey.GetValue("PrimaryInteropAssemblyName")

                    ' Besides FLAGS and HELPDIR, each key is an LCID number holding a key per platform.
                    For Each subkeyName As String In versionKey.GetSubKeyNames
                        Dim subkey As Microsoft.Win32.RegistryKey = versionKey.OpenSubKey(subkeyName)
                        ' Names are upper-cased before matching, so "flags" or "Flags" also land
                        ' here. Any other name goes to the file branch, whether or not it is
                        ' numeric.
                        Select Case subkeyName.ToUpper
                            Case "FLAGS"
                                tlb.Flags = subkey.GetValue("")
                            Case "HELPDIR"
                                tlb.HelpDir = subkey.GetValue("")
                            Case Else
                                ' Each platform subkey becomes one file. For example, under 409 a
                                ' win16 key holding C:\z16.tlb gives File C:\z16.tlb, Platform
                                ' Win16 and Number "409".
                                For Each platformName As String In subkey.GetSubKeyNames
                                    Dim file As New TypeLibraryFile
                                    file.File = subkey.OpenSubKey(platformName).GetValue("")
                                    ' Number keeps the LCID key name as text, without parsing it.
                                    file.Number = subkeyName
                                    ' Lower-cased so that Win32 and WIN32 both map; any other
                                    ' name, such as mac, becomes Unknown.
                                    Select Case platformName.ToLower
                                        Case "win16"
                                            file.Platform = TypeLibraryFile.TypeLibraryPlatformType.Win16
                                        Case "win32"
                                            file.Platform = TypeLibraryFile.TypeLibraryPlatformType.Win32
                                        Case "win64"
                                            file.Platform = TypeLibraryFile.TypeLibraryPlatformType.Win64
                                        Case Else
                                            file.Platform = TypeLibraryFile.TypeLibraryPlatformType.Unknown
                                    End Select
                                    tlb.Files.Add(file)
                                Next
                        End Select
                    Next

                    ' Added even with no name and no files, so each version key gives one entry
                    ' per call.
                    list.Add(tlb)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Linear search that returns the first entry whose GUID and version both match, ignoring
        ''' case, or Nothing when none does.
        ''' </summary>
        Public Function FindByGUIDAndVersion(guid As String, version As String) As TypeLibrary
            For Each tlb As TypeLibrary In list
                If String.Equals(tlb.GUID, guid, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(tlb.Version, version, StringComparison.OrdinalIgnoreCase) Then
                    Return tlb
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Hands out the inner list's enumerator, so entries come in the order the registry was
        ''' read.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator
        End Function
    End Class

    Public Class TypeLibrary
        Public Property FullName As String
        Public Property Version As String
        Public Property GUID As String
        Public Property PrimaryInteropAssemblyName As String
        Public Property Flags As String
        Public Property HelpDir As String
        ''' <summary>
        ''' Created with each instance, so Files is never Nothing and the loader can add to it at
        ''' once.
        ''' </summary>
        Public Property Files As New List(Of TypeLibraryFile)
    End Class

    Public Class TypeLibraryFile
        Public Enum TypeLibraryPlatformType
            Win16
            Win32
            Win64
            Unknown
        End Enum

        Public Property File As String
        Public Property Platform As TypeLibraryPlatformType
        Public Property Number As String
    End Class

End Namespace
