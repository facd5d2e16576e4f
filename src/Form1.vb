''' <summary>
''' Reads the registered type libraries from the registry into a collection when the form loads. It
''' keeps only those whose name contains one of several fixed substrings and shows them in a grid
''' sorted by name. Double-clicking a row looks that library up again in the same collection by GUID
''' and version. It then lists the library's details and files in a message box.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Shared by the load and double-click handlers, so the double-click lookup only finds entries
    ''' after Form1_Load has filled it.
    ''' </summary>
    Dim tlblist As New RegistryTypeLibraries.TypeLibraries

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        ' Must run before the loop, otherwise the collection is empty and the grid gets no rows.
        tlblist.GetAllFromRegistry()

        Dim rowCurrent As DataRow
        Dim dt As DataTable = New DataTable

        dt.Columns.Add("Type Library Name", Type.GetType("System.String"))
        dt.Columns.Add("Version", Type.GetType("System.String"))
        dt.Columns.Add("GUID", Type.GetType("System.String"))
        dt.Columns.Add("Primary Interop Assembly", Type.GetType("System.String"))

        For Each tlb As RegistryTypeLibraries.TypeLibrary In tlblist
            ' AndAlso skips the substring tests when FullName is Nothing, so IndexOf is never
            ' called on it. The tests are case-sensitive: a name containing "NFe" matches, while
            ' one containing only "nfe" does not.
            If (Not IsNothing(tlb.FullName) AndAlso ((tlb.FullName.IndexOf("NF-e") >= 0) Or (tlb.FullName.IndexOf("CT-e") >= 0) Or (tlb.FullName.IndexOf("NFS-e") >= 0) Or (tlb.FullName.IndexOf("NFe") >= 0) Or (tlb.FullName.IndexOf("NFSe") >= 0) Or (tlb.FullName.IndexOf("CTe") >= 0) Or tlb.FullName.IndexOf("MDF-e") >= 0)) Then

                rowCurrent = dt.NewRow
                rowCurrent("Type Library Name") = tlb.FullName
                rowCurrent("Version") = tlb.Version
                rowCurrent("GUID") = tlb.GUID
                ' When there is no interop assembly name, the cell keeps its DBNull default.
                If Not IsNothing(tlb.PrimaryInteropAssemblyName) Then
                    rowCurrent("Primary Interop Assembly") = tlb.PrimaryInteropAssemblyName
                End If
                dt.Rows.Add(rowCurrent)
            End If
        Next


        Me.DataGridView1.DataSource = dt
        ' Sorting happens after binding, so rows appear by name whatever order the registry
        ' returned them in.
        DataGridView1.Sort(DataGridView1.Columns("Type Library Name"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without the usual form closing sequence.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        End
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        Dim msgboxtext As String

        Dim selectedGuid As String
        ' Values come from the first selected row, not from e.RowIndex. GUID plus version
        ' identifies the entry in tlblist because several versions can share one GUID.
        selectedGuid = DataGridView1.SelectedRows(0).Cells("GUID").Value
        Dim selectedVersion As String
        selectedVersion = DataGridView1.SelectedRows(0).Cells("Version").Value
        Dim tl As RegistryTypeLibraries.TypeLibrary
        tl = tlblist.FindByGUIDAndVersion(selectedGuid, selectedVersion)
        msgboxtext = ""
        msgboxtext = msgboxtext & "Name : " & tl.FullName & vbNewLine
        msgboxtext = msgboxtext & "GUID : " & tl.GUID & vbNewLine
        msgboxtext = msgboxtext & "Primary Interop Assembly : " & tl.PrimaryInteropAssemblyName & vbNewLine
        msgboxtext = msgboxtext & "Version : " & tl.Version & vbNewLine
        msgboxtext = msgboxtext & "Flags : " & tl.Flags & vbNewLine
        msgboxtext = msgboxtext & "HelpDir : " & tl.HelpDir & vbNewLine & vbNewLine

        msgboxtext = msgboxtext & "FILES : " & vbNewLine
        For Each file As RegistryTypeLibraries.TypeLibraryFile In tl.Files
            msgboxtext = msgboxtext & "Filename : " & file.File & vbNewLine
            msgboxtext = msgboxtext & "Platform : "
            Select Case file.Platform
                Case RegistryTypeLibraries.TypeLibraryFile.TypeLibraryPlatformType.Win16
                    msgboxtext = msgboxtext & "Win16" & vbNewLine
                Case RegistryTypeLibraries.TypeLibraryFile.TypeLibraryPlatformType.Win32
                    msgboxtext = msgboxtext & "Win32" & vbNewLine
                Case RegistryTypeLibraries.TypeLibraryFile.TypeLibraryPlatformType.Win64
                    msgboxtext = msgboxtext & "Win64" & vbNewLine
                Case RegistryTypeLibraries.TypeLibraryFile.TypeLibraryPlatformType.Unknown
                    msgboxtext = msgboxtext & "Unknown" & vbNewLine
                ' Any other platform value adds nothing here, so "Number" follows on the same line
                ' as "Platform : ".
                Case Else
            End Select
            msgboxtext = msgboxtext & "Number : " & file.Number & vbNewLine & vbNewLine
        Next

        MsgBox(msgboxtext, MsgBoxStyle.OkOnly, "Type Library Information")

    End Sub
End Class
