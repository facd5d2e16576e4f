''' <summary>
''' Writes a throwaway registry of type libraries once, then checks both the loader and the browser
''' form against it. The shared constructor writes two GUIDs with several versions, covering flags,
''' a help folder, LCID file keys, an unknown platform, a nameless version and a lower-case name.
''' The grid tests open Form1, read its DataGridView and drive its double-click handler, catching
''' the message box text with a timer. The other tests load TypeLibraries through Loaded and look
''' entries up by GUID and version. Every test relies on this registry being written before any of
''' them touches it.
''' </summary>
Public Class TypeLibrariesTests

    ''' <summary>
    ''' Both GUIDs are lower-case, so the last test can look one up upper-cased.
    ''' </summary>
    Const G1 As String = "{0b5e0001-0000-4000-8000-000000000001}"
    Const G2 As String = "{0b5e0002-0000-4000-8000-000000000002}"

    ''' <summary>
    ''' Mono reads MONO_REGISTRY_PATH once a process, so the registry for all tests is written
    ''' once, into a new folder, before anything else touches the registry.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString))
        ' This is the only version given a PrimaryInteropAssemblyName, which the grid test expects
        ' in the fourth column.
        Key(G1 & "\2.0", "Zeta NF-e Lib").SetValue("PrimaryInteropAssemblyName", "Interop.Zeta")
        Key(G1 & "\2.0\FLAGS", "0")
        Key(G1 & "\2.0\HELPDIR", "C:\Help")
        ' LCID 0 holds two platforms and 409 holds one, so this version ends up with three files.
        Key(G1 & "\2.0\0\win32", "C:\z32.tlb")
        Key(G1 & "\2.0\0\win64", "C:\z64.tlb")
        Key(G1 & "\2.0\409\win16", "C:\z16.tlb")
        Key(G1 & "\1.0", "Alpha CT-e Lib")
        ' mac is not one of the known platform names, so this file reads as Unknown.
        Key(G1 & "\1.0\9\mac", "C:\mac.tlb")
        Key(G2 & "\4.0", "Mid MDF-e Lib")
        Key(G2 & "\1.0", "Other Type Library")
        Key(G2 & "\2.0", "lower nfe lib")
        ' Only the win32 key gets a default value; the 3.0 key is created along the way without
        ' one.
        Key(G2 & "\3.0\0\win32", "C:\noname.tlb")
    End Sub

    ''' <summary>
    ''' Creates or opens the path under ClassesRoot\TypeLib, sets its default value to name, and
    ''' returns the key so that more values can be added.
    ''' </summary>
    Shared Function Key(path As String, name As String) As Microsoft.Win32.RegistryKey
        Key = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("TypeLib\" & path)
        Key.SetValue("", name)
    End Function

    ''' <summary>
    ''' Each call reads the registry into a new collection, so tests share no loaded state.
    ''' </summary>
    Shared Function Loaded() As RegistryTypeLibraries.TypeLibraries
        Loaded = New RegistryTypeLibraries.TypeLibraries
        Loaded.GetAllFromRegistry()
    End Function

    <Fact>
    Sub Grid_lists_only_matching_names_sorted()
        Using form As New TypeLibBrowser.Form1
            form.Show()
            Dim grid As DataGridView = form.Controls("DataGridView1")
            Dim rows As New List(Of String)
            For Each row As DataGridViewRow In grid.Rows
                ' Cell 3 is also tested with IsDBNull, so an empty cell reads "True|" and a filled
                ' one reads "False|" followed by its value.
                rows.Add(String.Join("|", row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, IsDBNull(row.Cells(3).Value), row.Cells(3).Value))
            Next
            ' The rows are ordered by name, and "Other Type Library", "lower nfe lib" and the
            ' nameless 3.0 entry are left out.
            Assert.Equal({"Alpha CT-e Lib|1.0|" & G1 & "|True|", "Mid MDF-e Lib|4.0|" & G2 & "|True|", "Zeta NF-e Lib|2.0|" & G1 & "|False|Interop.Zeta"}, rows)
        End Using
    End Sub

    <Fact>
    Sub Double_click_shows_details_of_that_row()
        Using form As New TypeLibBrowser.Form1
            form.Show()
            Dim grid As DataGridView = form.Controls("DataGridView1")
            ' By the sort order checked above, row 2 is the Zeta entry.
            grid.CurrentCell = grid.Rows(2).Cells(0)
            Dim shown As String = Nothing
            ' The message box blocks the double-click call, so a timer on the same UI thread finds
            ' the box by its title, reads its non-public msgbox_text field and closes it, which
            ' lets the call return.
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms
                                           If box.Text = "Type Library Information" Then
                                               shown = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                               timer.Stop()
                                               box.Close()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' OnCellDoubleClick is protected, so it is invoked by reflection with column 0 and row
            ' 2.
            GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, 2)})
            timer.Stop()
            Assert.Contains("Name : Zeta NF-e Lib", shown)
            Assert.Contains("Filename : C:\z16.tlb" & vbNewLine & "Platform : Win16" & vbNewLine & "Number : 409", shown)
        End Using
    End Sub

    <Fact>
    Sub Details_hold_flags_help_folder_and_files()
        Dim tlb = Loaded.FindByGUIDAndVersion(G1, "2.0")
        Assert.Equal("Zeta NF-e Lib", tlb.FullName)
        Assert.Equal("Interop.Zeta", tlb.PrimaryInteropAssemblyName)
        Assert.Equal("0", tlb.Flags)
        Assert.Equal("C:\Help", tlb.HelpDir)
        ' Sorting the joined strings keeps the check independent of the order in which registry
        ' keys are enumerated.
        Dim files = tlb.Files.Select(Function(f) f.File & " " & f.Platform.ToString & " " & f.Number).OrderBy(Function(s) s)
        Assert.Equal({"C:\z16.tlb Win16 409", "C:\z32.tlb Win32 0", "C:\z64.tlb Win64 0"}, files)
    End Sub

    <Fact>
    Sub Registry_edge_cases()
        Dim list = Loaded()
        ' A version key with no name is still read, with FullName Nothing.
        Assert.Null(list.FindByGUIDAndVersion(G2, "3.0").FullName)
        Assert.Equal("C:\noname.tlb", list.FindByGUIDAndVersion(G2, "3.0").Files(0).File)
        ' A lower-case name is read as it is; only the grid leaves it out.
        Assert.Equal("lower nfe lib", list.FindByGUIDAndVersion(G2, "2.0").FullName)
        ' A platform key other than win16, win32 or win64 is Unknown.
        Assert.Equal(RegistryTypeLibraries.TypeLibraryFile.TypeLibraryPlatformType.Unknown, list.FindByGUIDAndVersion(G1, "1.0").Files(0).Platform)
        ' GUIDs compare without regard to case, as registry key names do.
        Assert.Same(list.FindByGUIDAndVersion(G1, "1.0"), list.FindByGUIDAndVersion(G1.ToUpper, "1.0"))
    End Sub

End Class
