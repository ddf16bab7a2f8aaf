Imports System.IO
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Holds no fields: every routine reopens its files on each call, so nothing carries over between
''' calls. The configuration routines depend only on the .xsd and .xml files that SaveConfiguration
''' writes.
''' </summary>
Module DataUtils

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateTreeConfigNodes(ByVal cConfigNode As UltraTreeNode) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola il tree dei nodi della configurazione. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' The data folder is the root of every path below; the next line appends a backslash only
        ' when it is missing, so a folder given with or without a trailing backslash yields the
        ' same file paths.
        Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
        If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
        Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
        Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
        Dim strMaterialsFolder As String = strMibemexPanelFolder + "Materials\"
        Dim bFounded As Boolean = False
        Try
            'Crea il dataset
            Dim cConfigDS As New DataSet
            ' Both the schema and the data file must exist; And evaluates both checks. If either
            ' file is missing, the tree is left untouched and the method returns bRet unchanged,
            ' which is False because Nothing assigned to a Boolean is False.
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) And My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                'Carica i dati nel dataset
                cConfigDS.ReadXml(strDataFileNameXML)
                ' The schema is read after the data, so the tables already exist when it is
                ' applied. The loop below needs a Panels table with Material, ID and Name columns.
                cConfigDS.ReadXmlSchema(strDataFileNameXSD)
                bFounded = True
                'Scorre i dati
                For i = 0 To cConfigDS.Tables("Panels").Rows.Count - 1
                    ' Each Panels row becomes a configuration leaf under a node for its material,
                    ' which gives the tree a two-level shape: material, then saved configurations.
                    Dim rData As DataRow
                    'Legge i dati
                    rData = cConfigDS.Tables("Panels").Rows(i)
                    ' The material is read outside the inner Try. If CStr fails, for example on a
                    ' DBNull value, the outer Catch takes over: the remaining rows are abandoned,
                    ' the nodes already added stay, and the result stays False.
                    Dim strMaterial As String = CStr(rData("Material"))
                    ' Any exception while building this row's nodes is absorbed here. Only this
                    ' row is skipped, and the loop goes on with the next one.
                    Try
                        'Analizza la materia prima
                        Dim cMaterialNode As UltraTreeNode = Nothing
                        ' Material nodes are keyed MAT_ followed by the material name, so rows
                        ' sharing a material reuse one parent. For rows with materials Oak, Pine,
                        ' Oak, the first and third leaves both land under MAT_Oak and only two
                        ' material nodes are created.
                        Dim lMaterialIndex As Integer = cConfigNode.Nodes.IndexOf("MAT_" + strMaterial)
                        ' IndexOf gives a negative value when no child with that key exists yet,
                        ' which is the cue to create the material node.
                        If lMaterialIndex < 0 Then
                            'Aggiunge un nodo per il materiale di appartenenza
                            cMaterialNode = cConfigNode.Nodes.Add("MAT_" + strMaterial, strMaterial)
                            ' Material nodes take image index 1 from the tree control's ImageList
                            ' and configuration leaves take index 2, so that list must hold at
                            ' least three images. Otherwise Item throws and the inner Catch skips
                            ' the row.
                            cMaterialNode.LeftImages.Add(cConfigNode.Control.ImageList.Images.Item(1))
                            ' Material nodes are expanded as they are created, so their
                            ' configurations are visible without a click.
                            cMaterialNode.Expanded = True
                        Else
                            ' The existing material node is reused so that a second configuration
                            ' of the same material joins the first one.
                            cMaterialNode = cConfigNode.Nodes(lMaterialIndex)
                        End If
                        'Aggiunge un nodo
                        Dim cConfigurationNode As UltraTreeNode = cMaterialNode.Nodes.Add("ID" & rData("ID"), CStr(rData("Name")))
                        ' Configuration leaves are keyed ID followed by the row's ID and captioned
                        ' with its Name. The key therefore carries the same value that
                        ' RenameConfiguration, ApplyConfiguration and the other lookups take as
                        ' lID.
                        cConfigurationNode.LeftImages.Add(cConfigNode.Control.ImageList.Images.Item(2))
                    Catch ex As Exception
                    End Try
                Next
                'Esito positivo
                bRet = True
            Else
            End If
        Catch ex As Exception
        End Try
        ' True once both files were loaded and the table walked, even if some rows were skipped;
        ' False when a file is missing or loading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboMaterialCategories(ByVal cCombo As ComboBox, ByVal iMaterialType As Integer) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle categorie di materie prime. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = True
        ' The combo is cleared first and then always receives the standard entry, so whatever the
        ' outcome it holds at least that one choice.
        cCombo.Items.Clear()
        'Imposta standard
        cCombo.Items.Add(My.Resources.SN_STANDARD)

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' The folder gets a trailing backslash when missing, so the kind subfolder names can be
        ' appended directly.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        Dim strMaterialsFolder As String = ""
        ' iMaterialType selects the kind folder: 0 Materials, 1 Curved, 2 Borders, 3 Covers. Any
        ' other value leaves the path empty, DirectoryExists fails, only the standard entry
        ' remains, and True is still returned.
        If iMaterialType = 0 Then strMaterialsFolder = strPanelsFolder + "Materials\"
        If iMaterialType = 1 Then strMaterialsFolder = strPanelsFolder + "Curved\"
        If iMaterialType = 2 Then strMaterialsFolder = strPanelsFolder + "Borders\"
        If iMaterialType = 3 Then strMaterialsFolder = strPanelsFolder + "Covers\"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.DirectoryExists(strMaterialsFolder) Then
            'Popola la combo
            Try
                ' Each immediate subfolder of the kind folder is one category. Files sitting
                ' directly in the kind folder are not listed here, and nested folders are not
                ' descended.
                Dim cPanelFolder As New System.IO.DirectoryInfo(strMaterialsFolder)
                ' GetDirectories lists subfolder names in no guaranteed order, and the combo keeps
                ' that order as returned.
                Dim ArrSubFolder As System.IO.DirectoryInfo() = cPanelFolder.GetDirectories()
                Dim subFolder As System.IO.DirectoryInfo
                ' A category's combo text is exactly its subfolder name, which the other routines
                ' take back as strMaterialCategory and append to the kind folder.
                For Each subFolder In ArrSubFolder
                    Try
                        'Aggiunge il nuovo oggetto
                        cCombo.Items.Add(subFolder.Name)
                    Catch ex As Exception
                        ' A failure adding one subfolder marks the result False but the loop keeps
                        ' adding the others.
                        bRet = False
                    End Try
                Next
            Catch ex As Exception
                ' A failure listing the folder ends the listing; only the standard entry and any
                ' names added before the failure remain.
                bRet = False
            End Try
        End If

        ' bRet starts True, so a missing kind folder still counts as success; only an exception
        ' while listing gives False.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboMaterials(ByVal strMaterialCategory As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle materie di una categoria
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Cleared before the folder check, so a missing category folder leaves the combo empty
        ' rather than showing the previous category's materials.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' With an empty category the .dat files are read straight from Materials. With a category
        ' such as Veneers the path becomes Materials\Veneers\, because the category was given its
        ' trailing backslash earlier.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.DirectoryExists(strMaterialsFolder) Then
            'Popola la combo
            Dim cMaterialFolder As New System.IO.DirectoryInfo(strMaterialsFolder)
            If cMaterialFolder IsNot Nothing Then
                Try
                    ' Only *.dat files at the top of that folder are listed; subfolders are
                    ' categories and are listed by populateComboMaterialCategories.
                    Dim arrMaterialsFileName() As String = System.IO.Directory.GetFiles(strMaterialsFolder, "*.dat")
                    ' Sorting full paths orders the entries by file name, because every path
                    ' shares the same folder prefix: Pine.dat and Ash.dat appear as Ash, Pine.
                    Array.Sort(arrMaterialsFileName)
                    Dim lIndex As Integer
                    For lIndex = 0 To arrMaterialsFileName.Length - 1
                        ' The extension is dropped so each entry matches the strMaterialFile
                        ' argument of the reading routines, which add .dat back.
                        Dim strMaterialFileNameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(arrMaterialsFileName(lIndex))
                        'Aggiunge il nuovo oggetto
                        cCombo.Items.Add(strMaterialFileNameWithoutExt)
                        ' Success is set only when a file is added, so an existing but empty
                        ' folder returns False; bRet started as Nothing, which is False for a
                        ' Boolean.
                        bRet = True
                    Next
                Catch ex As System.Exception
                    ' An exception while listing or adding ends the loop with False; entries
                    ' already added remain.
                    bRet = False
                End Try
            End If
        Else
        End If
        ' False when the folder is missing, holds no .dat files, or the listing failed; True
        ' otherwise.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboCurvedMaterials(ByVal strMaterialCategory As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle materie di una categoria per i rivestimenti curvi
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Same listing as populateComboMaterials but rooted at the Curved kind folder; the combo
        ' is cleared up front.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' An empty category lists Curved directly; otherwise Curved followed by the category and a
        ' backslash.
        Dim strMaterialsFolder As String = strPanelsFolder + "Curved\" + strMaterialCategory
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.DirectoryExists(strMaterialsFolder) Then
            'Popola la combo
            Dim cMaterialFolder As New System.IO.DirectoryInfo(strMaterialsFolder)
            If cMaterialFolder IsNot Nothing Then
                Try
                    ' Only the .dat files at this level are listed, sorted next by full path,
                    ' which here means by file name.
                    Dim arrMaterialsFileName() As String = System.IO.Directory.GetFiles(strMaterialsFolder, "*.dat")
                    Array.Sort(arrMaterialsFileName)
                    Dim lIndex As Integer
                    ' Each file name without its extension becomes an entry that
                    ' populateComboCurvedTypes and the Curved overloads accept as strMaterialFile.
                    For lIndex = 0 To arrMaterialsFileName.Length - 1
                        Dim strMaterialFileNameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(arrMaterialsFileName(lIndex))
                        'Aggiunge il nuovo oggetto
                        cCombo.Items.Add(strMaterialFileNameWithoutExt)
                        ' Set only after at least one entry is added, so an empty folder gives
                        ' False.
                        bRet = True
                    Next
                Catch ex As System.Exception
                    bRet = False
                End Try
            End If
        Else
        End If
        ' False for a missing folder, no .dat files, or an exception; True otherwise.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboMaterialsCover(ByVal strMaterialCategory As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle materie di una categoria per i rivestimenti
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Same listing rooted at the Covers kind folder, feeding the cover routines such as
        ' populateCoverInformations.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Category folder under Covers, or Covers itself when the category is empty.
        Dim strMaterialsFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.DirectoryExists(strMaterialsFolder) Then
            'Popola la combo
            Dim cMaterialFolder As New System.IO.DirectoryInfo(strMaterialsFolder)
            If cMaterialFolder IsNot Nothing Then
                Try
                    ' Sorted .dat names become the cover material choices.
                    Dim arrMaterialsFileName() As String = System.IO.Directory.GetFiles(strMaterialsFolder, "*.dat")
                    Array.Sort(arrMaterialsFileName)
                    Dim lIndex As Integer
                    For lIndex = 0 To arrMaterialsFileName.Length - 1
                        Dim strMaterialFileNameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(arrMaterialsFileName(lIndex))
                        'Aggiunge il nuovo oggetto
                        cCombo.Items.Add(strMaterialFileNameWithoutExt)
                        ' True only once a file has been added.
                        bRet = True
                    Next
                Catch ex As System.Exception
                    bRet = False
                End Try
            End If
        Else
        End If
        ' False for a missing folder, no .dat files, or an exception.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboMaterialsBorder(ByVal strMaterialCategory As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle materie di una categoria per i bordi
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Same listing rooted at the Borders kind folder, feeding the border routines such as
        ' populateBorderInformations.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Category folder under Borders, or Borders itself when the category is empty.
        Dim strMaterialsFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.DirectoryExists(strMaterialsFolder) Then
            'Popola la combo
            Dim cMaterialFolder As New System.IO.DirectoryInfo(strMaterialsFolder)
            If cMaterialFolder IsNot Nothing Then
                Try
                    ' Sorted .dat names become the border material choices.
                    Dim arrMaterialsFileName() As String = System.IO.Directory.GetFiles(strMaterialsFolder, "*.dat")
                    Array.Sort(arrMaterialsFileName)
                    Dim lIndex As Integer
                    For lIndex = 0 To arrMaterialsFileName.Length - 1
                        Dim strMaterialFileNameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(arrMaterialsFileName(lIndex))
                        'Aggiunge il nuovo oggetto
                        cCombo.Items.Add(strMaterialFileNameWithoutExt)
                        ' True only once a file has been added.
                        bRet = True
                    Next
                Catch ex As System.Exception
                    bRet = False
                End Try
            End If
        Else
        End If
        ' False for a missing folder, no .dat files, or an exception.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboCurvedTypes(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCombo As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle definizioni dei materiali per la materia. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' The type list is rebuilt from scratch for each material file, so it is cleared before
        ' the file check.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Builds the category folder under Curved, which the next line completes with the material
        ' name and .dat.
        Dim strCurvedFolder As String = strPanelsFolder + "Curved\" + strMaterialCategory
        ' For category Arcs and file Beech this gives Curved\Arcs\Beech.dat under the data folder.
        Dim strCurvedFile As String = strCurvedFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strCurvedFile) Then
            'Popola la combo
            Try
                'File dei materiali
                Dim cCurvedFile As New StreamReader(strCurvedFile, System.Text.Encoding.Default)
                ' Holds the current line; Nothing from ReadLine marks end of file and ends both
                ' loops.
                Dim strCurvedData As String
                ' Fields are separated only by ';', so a type name may contain spaces or commas.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' The outer loop skips lines until one starting with [Types]. The raw line is not
                ' trimmed here, so the header must start at the beginning of the line.
                Do
                    ' ReadLine returns Nothing at end of file, which ends the outer loop through
                    ' its While test.
                    strCurvedData = cCurvedFile.ReadLine
                    If (strCurvedData IsNot Nothing) Then
                        'Cerca la sezione
                        If strCurvedData.StartsWith("[Types]") = True Then
                            ' Inner loop: each later line is trimmed and its first field becomes
                            ' one combo entry, until a blank, comment or bracketed line is met.
                            Do
                                ' The line is trimmed before the tests below, so indented entries
                                ' and indented # or [ lines are recognised as well.
                                strCurvedData = cCurvedFile.ReadLine.Trim
                                If (strCurvedData IsNot Nothing) Then
                                    ' A # or [ line ends the section rather than being skipped, so
                                    ' the list stops at the first comment line inside [Types] or
                                    ' at the next section header.
                                    If strCurvedData.StartsWith("#") = False And strCurvedData.StartsWith("[") = False Then
                                        ' A blank line also ends the section, so type lines must
                                        ' be contiguous.
                                        If strCurvedData.Trim() <> "" Then
                                            ' For the line Walnut;walnut.jpg;80 the first field
                                            ' Walnut is added; a line with no semicolon is added
                                            ' whole.
                                            Dim arrCurvedData As String() = strCurvedData.Split(cSeparator)
                                            ' Only the name is shown; the texture and other fields
                                            ' are read later by the texture routines, matching on
                                            ' this name.
                                            cCombo.Items.Add(arrCurvedData(0))
                                            'Termina la sezione
                                        Else
                                            ' Setting the line to Nothing ends the inner loop and,
                                            ' because the outer loop tests the same variable, the
                                            ' whole scan: only the first [Types] section is ever
                                            ' read.
                                            strCurvedData = Nothing
                                        End If
                                        'Termina la sezione
                                    Else
                                        ' Same early end for a comment or header line; nothing
                                        ' after it in the file is scanned.
                                        strCurvedData = Nothing
                                    End If
                                End If
                            Loop While (strCurvedData IsNot Nothing)
                        End If
                    End If
                Loop While (strCurvedData IsNot Nothing)
                ' The reader is closed on the normal path only.
                cCurvedFile.Close()
                ' True once the file was read, even if the [Types] section was absent or empty and
                ' the combo stays empty.
                bRet = True
            Catch ex As Exception
                ' Any exception while reading gives False; entries added before it stay in the
                ' combo.
                bRet = False
            End Try
        Else

        End If

        ' False when the .dat file is missing or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboTypes(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle definizioni dei materiali per la materia. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Cleared before the file check, so a missing material file leaves an empty list.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Materials kind folder plus the optional category subfolder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path from the material name as listed by populateComboMaterials.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            'Popola la combo
            Try
                'File dei materiali
                Dim cMaterialFile As New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line; Nothing at end of file.
                Dim strMaterialData As String
                ' ';' is the only field separator.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Outer scan for the [Types] header at the start of a raw line.
                Do
                    ' Untrimmed read; the header must be at the start of the line.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Inner loop collecting type names from the section.
                            Do
                                ' The null-conditional ?.Trim yields Nothing at end of file, so a
                                ' file that ends inside [Types] stops both loops through the
                                ' Nothing checks.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                ' The Nothing check guards the tests below when the section runs
                                ' to end of file.
                                If (strMaterialData IsNot Nothing) Then
                                    ' A comment or bracketed line ends the section rather than
                                    ' being skipped.
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        ' A blank line also ends the section.
                                        If strMaterialData.Trim() <> "" Then
                                            ' Example: Oak;oak.jpg;60 contributes Oak; the other
                                            ' fields are left for GetPanelTextureByMaterialType
                                            ' and populatePanelInformations.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' The combo entry is the exact first field as written,
                                            ' which the texture routines compare, trimmed, against
                                            ' the panel's MaterialType.
                                            cCombo.Items.Add(arrMaterialData(0))
                                            'Termina la sezione
                                        Else
                                            ' Nothing ends both loops, so reading stops after the
                                            ' first [Types] section.
                                            strMaterialData = Nothing
                                        End If
                                        'Termina la sezione
                                    Else
                                        ' Same stop for comment and header lines.
                                        strMaterialData = Nothing
                                    End If
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed only on the normal path.
                cMaterialFile.Close()
                ' True even when no [Types] section exists; the combo is then empty.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False with the entries added so far kept.
                bRet = False
            End Try
        Else

        End If
        ' False for a missing file or a read failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboTypesCover(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle definizioni dei materiali per la materia per i rivestimenti. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Cover variant of populateComboTypes; cleared first.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Covers kind folder plus the optional category.
        Dim strCoverFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        ' Full .dat path of the cover material.
        Dim strCoverFile As String = strCoverFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strCoverFile) Then
            'Popola la combo
            Try
                'File dei materiali
                Dim cCoverFile As New StreamReader(strCoverFile, System.Text.Encoding.Default)
                ' Current line; Nothing at end of file.
                Dim strCoverData As String
                ' ';' separates the fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans for the first [Types] header at the start of a raw line.
                Do
                    ' Untrimmed read for the header test.
                    strCoverData = cCoverFile.ReadLine
                    If (strCoverData IsNot Nothing) Then
                        'Cerca la sezione
                        If strCoverData.StartsWith("[Types]") = True Then
                            ' Collects one name per line from the section.
                            Do
                                ' Each entry line is trimmed before it is tested.
                                strCoverData = cCoverFile.ReadLine.Trim
                                ' Guards the tests against end of file.
                                If (strCoverData IsNot Nothing) Then
                                    ' Comment and header lines end the section.
                                    If strCoverData.StartsWith("#") = False And strCoverData.StartsWith("[") = False Then
                                        ' A blank line ends the section.
                                        If strCoverData.Trim() <> "" Then
                                            ' The first field is the cover type name.
                                            Dim arrCoverData As String() = strCoverData.Split(cSeparator)
                                            ' Added as written, to be matched later by
                                            ' GetCoverTextureByMaterialType.
                                            cCombo.Items.Add(arrCoverData(0))
                                            'Termina la sezione
                                        Else
                                            ' Nothing ends both loops after the first [Types]
                                            ' section.
                                            strCoverData = Nothing
                                        End If
                                        'Termina la sezione
                                    Else
                                        ' Same stop on comment or header lines.
                                        strCoverData = Nothing
                                    End If
                                End If
                            Loop While (strCoverData IsNot Nothing)
                        End If
                    End If
                Loop While (strCoverData IsNot Nothing)
                ' Closed on the normal path.
                cCoverFile.Close()
                ' True once read, even with no types found.
                bRet = True
            Catch ex As Exception
                ' An exception gives False.
                bRet = False
            End Try
        Else

        End If
        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboTypesBorder(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCombo As UltraComboEditor) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle definizioni dei materiali per la materia per i bordi. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        ' Border variant; cleared first.
        cCombo.Items.Clear()
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Borders kind folder plus the optional category.
        Dim strBorderFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        ' Full .dat path of the border material.
        Dim strBorderFile As String = strBorderFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strBorderFile) Then
            'Popola la combo
            Try
                'File dei materiali
                Dim cBorderFile As New StreamReader(strBorderFile, System.Text.Encoding.Default)
                ' Current line; Nothing at end of file.
                Dim strBorderData As String
                ' ';' separates the fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans for the first [Types] header at the start of a raw line.
                Do
                    ' Untrimmed read for the header test.
                    strBorderData = cBorderFile.ReadLine
                    If (strBorderData IsNot Nothing) Then
                        'Cerca la sezione
                        If strBorderData.StartsWith("[Types]") = True Then
                            ' Collects one entry per line from the section.
                            Do
                                ' Each entry line is trimmed before it is tested.
                                strBorderData = cBorderFile.ReadLine.Trim
                                ' Guards the tests against end of file.
                                If (strBorderData IsNot Nothing) Then
                                    ' Comment and header lines end the section.
                                    If strBorderData.StartsWith("#") = False And strBorderData.StartsWith("[") = False Then
                                        ' A blank line ends the section.
                                        If strBorderData.Trim() <> "" Then
                                            ' Border type lines may carry a fourth field that is
                                            ' shown next to the name.
                                            Dim arrBorderData As String() = strBorderData.Split(cSeparator)
                                            'Aggiunge il nuovo tipo
                                            Dim strNewType As String = arrBorderData(0)
                                            ' The fourth field, index 3, exists only when the line
                                            ' has at least four fields.
                                            If arrBorderData.Length > 3 Then
                                                'Aggiunge la descr. di ottimizzazione
                                                Dim strNewDescr As String = arrBorderData(3)
                                                ' An empty fourth field leaves the plain name:
                                                ' Edge;a;b; gives Edge, while Edge;a;b;Fast gives
                                                ' Edge | Fast.
                                                If strNewDescr <> "" Then
                                                    ' Callers reading the combo back must strip the " |
                                                    ' " suffix to recover the bare type name.
                                                    strNewType = strNewType + " | " + strNewDescr
                                                End If
                                            End If
                                            ' One entry per type line, with or without the suffix.
                                            cCombo.Items.Add(strNewType)
                                            'Termina la sezione
                                        Else
                                            ' Nothing ends both loops after the first [Types]
                                            ' section.
                                            strBorderData = Nothing
                                        End If
                                        'Termina la sezione
                                    Else
                                        ' Same stop on comment or header lines.
                                        strBorderData = Nothing
                                    End If
                                End If
                            Loop While (strBorderData IsNot Nothing)
                        End If
                    End If
                Loop While (strBorderData IsNot Nothing)
                ' Closed on the normal path.
                cBorderFile.Close()
                ' True once read, even with no types found.
                bRet = True
            Catch ex As Exception
                ' An exception gives False.
                bRet = False
            End Try
        Else

        End If
        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetPanelTextureByMaterialType(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cPanel As Pannello) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la texture relativa ad un tipo di materiale
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so the kind folder can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Materials kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the panel's material file.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try so the reader can be closed inside it on each successful
            ' return.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Texture and Transparency are reset before scanning, so when no line matches
                ' MaterialType the caller sees an empty texture and transparency 100, not the
                ' values of a previous material.
                cPanel.Texture = ""
                ' 100 is the default transparency whenever a matched line gives none.
                cPanel.Transparency = 100
                ' Outer scan for the [Types] header.
                Do
                    ' Untrimmed read; the header must start the line.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' This inner loop has no condition of its own: it ends by Return on a
                            ' blank line or a match, or by Exit Do at end of file.
                            Do
                                ' ?.Trim gives Nothing at end of file, which the next check turns
                                ' into Exit Do.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line marks the end of the types block.
                                    If strMaterialData = "" Then
                                        ' Returns False with the defaults set above still in
                                        ' place.
                                        Return bRet
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines without a semicolon are passed over, since a type
                                        ' needs at least a texture field after its name.
                                        If arrMaterialData.Length > 1 Then
                                            ' The trimmed first field must equal the panel's
                                            ' MaterialType; the first matching line wins and the
                                            ' rest of the block is not read.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' Three fields mean type;texture;transparency:
                                                ' Oak;oak.jpg;60 sets Texture to oak.jpg and
                                                ' Transparency to 60.
                                                If arrMaterialData.Length = 3 Then
                                                    ' The texture field is trimmed, so spaces around the
                                                    ' semicolons do not reach the file name.
                                                    cPanel.Texture = arrMaterialData(1).Trim
                                                    ' Val reads the leading number and ignores what
                                                    ' follows, so 60% gives 60 and non-numeric text
                                                    ' gives 0.
                                                    cPanel.Transparency = Val(arrMaterialData(2))
                                                    ' Closed before returning, since the Return skips
                                                    ' the Close after the loop.
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    Return bRet
                                                ElseIf arrMaterialData.Length = 2 Then
                                                    ' Texture only; the transparency default from above
                                                    ' stands.
                                                    cPanel.Texture = arrMaterialData(1).Trim
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    ' Returns True on a match with two fields.
                                                    Return bRet
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file inside the block exits the inner loop; the outer
                                    ' loop's Nothing test then ends the scan.
                                    Exit Do
                                End If
                            Loop
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Reached when the file ends without a match; the result stays False.
                cMaterialFile.Close()
            Catch ex As Exception
            End Try
        Else
        End If

        ' True only when a matching type line with two or three fields was found; lines with four
        ' or more fields are not accepted as a match.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetPanelTextureByMaterialType(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cPanel As Generic) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la texture relativa ad un tipo di materiale
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Same Materials folder as the Pannello overload.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the material file.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try so it can be closed on each return.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Reset first so an unmatched type leaves an empty texture and transparency 100.
                cPanel.Texture = ""
                cPanel.Transparency = 100
                ' Outer scan for the [Types] header.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Ends only by Return, on a blank line, a match or end of file.
                            Do
                                ' ?.Trim keeps end of file as Nothing.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the types block.
                                    If strMaterialData = "" Then
                                        ' Returns False with the defaults in place.
                                        Return bRet
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines without a semicolon are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' The first line whose trimmed first field equals
                                            ' MaterialType is used.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' Unlike the Pannello overload, which takes
                                                ' transparency from the third field of the line,
                                                ' this overload looks for it only inside the second
                                                ' field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';' and its
                                                ' pieces are read as texture, then transparency.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces set both texture and transparency, the
                                                ' latter through Val.
                                                If arrOtherData.Length = 2 Then
                                                    ' The first piece, trimmed, is the texture file
                                                    ' name.
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Val reads the leading number of the second piece.
                                                    cPanel.Transparency = Val(arrOtherData(1))
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    Return bRet
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    ' Returns True after closing the reader.
                                                    Return bRet
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file inside the block returns False with the defaults
                                    ' set.
                                    Return bRet
                                End If
                            Loop
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Reached only when no [Types] header was found.
                cMaterialFile.Close()
            Catch ex As Exception
            End Try
        Else
        End If

        ' True only on a matching line; False when there is no file, no match, or an exception.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetPanelTextureByMaterialType(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cPanel As Curved) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la texture relativa ad un tipo di materiale
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' The Curved overload still reads from the Materials folder, unlike
        ' populatePanelInformations for Curved, which reads from Curved.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path under Materials.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try so it can be closed on each return.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Reset first so an unmatched type leaves an empty texture and transparency 100.
                cPanel.Texture = ""
                cPanel.Transparency = 100
                ' Outer scan for the [Types] header.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Ends only by Return.
                            Do
                                ' ?.Trim keeps end of file as Nothing.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        ' Returns False with the defaults.
                                        Return bRet
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' First line whose trimmed first field equals
                                            ' MaterialType wins.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' As in the Generic overload, transparency is looked
                                                ' for only inside the second field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';'.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces give texture and transparency.
                                                If arrOtherData.Length = 2 Then
                                                    ' The trimmed first piece is the texture.
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Val of the second piece is the transparency.
                                                    cPanel.Transparency = Val(arrOtherData(1))
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    Return bRet
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    ' Returns True after closing.
                                                    Return bRet
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file inside the block returns False.
                                    Return bRet
                                End If
                            Loop
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Reached only when no [Types] header exists.
                cMaterialFile.Close()
            Catch ex As Exception
            End Try
        Else
        End If

        ' True only on a match.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetCoverTextureByMaterialType(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCover As Cover) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la texture relativa ad un tipo di materiale
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Covers can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Cover materials come from the Covers kind folder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        ' Full .dat path of the cover material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try so it can be closed on each return.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Reset first so an unmatched cover type leaves an empty texture and transparency
                ' 100.
                cCover.Texture = ""
                cCover.Transparency = 100
                ' Outer scan for the [Types] header.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Ends only by Return.
                            Do
                                ' Each line of the block is trimmed before it is tested.
                                strMaterialData = cMaterialFile.ReadLine.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        ' Returns False with the defaults.
                                        Return bRet
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' First line whose trimmed first field equals the
                                            ' cover's MaterialType wins.
                                            If cCover.MaterialType = arrMaterialData(0).Trim Then
                                                ' Transparency is looked for inside the second
                                                ' field, as in the Generic overload.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';'.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces give texture and transparency.
                                                If arrOtherData.Length = 2 Then
                                                    ' The trimmed first piece is the texture.
                                                    cCover.Texture = arrOtherData(0).Trim
                                                    ' Val of the second piece is the transparency.
                                                    cCover.Transparency = Val(arrOtherData(1))
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    Return bRet
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cCover.Texture = arrOtherData(0).Trim
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    ' Returns True after closing.
                                                    Return bRet
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Returns False when the file ends inside the block.
                                    Return bRet
                                End If
                            Loop
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Reached only when no [Types] header exists.
                cMaterialFile.Close()
            Catch ex As Exception
            End Try
        Else
        End If

        ' True only on a match.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetBorderTextureByMaterialType(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cBorder As Border) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la texture relativa ad un tipo di materiale
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Borders can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Border materials come from the Borders kind folder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        ' Full .dat path of the border material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try so it can be closed on each return.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Reset first so an unmatched border type leaves an empty texture and transparency
                ' 100.
                cBorder.Texture = ""
                cBorder.Transparency = 100
                ' Outer scan for the [Types] header.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Ends only by Return.
                            Do
                                ' Each line of the block is trimmed before it is tested.
                                strMaterialData = cMaterialFile.ReadLine.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        ' Returns False with the defaults.
                                        Return bRet
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' The cover's MaterialType is compared against the
                                            ' bare first field, so a combo entry carrying the " |
                                            ' " suffix from populateComboTypesBorder would not
                                            ' match.
                                            If cBorder.MaterialType = arrMaterialData(0).Trim Then
                                                ' Transparency is looked for inside the second
                                                ' field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';'.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces give texture and transparency.
                                                If arrOtherData.Length = 2 Then
                                                    ' The trimmed first piece is the texture.
                                                    cBorder.Texture = arrOtherData(0).Trim
                                                    ' Val of the second piece is the transparency.
                                                    cBorder.Transparency = Val(arrOtherData(1))
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    Return bRet
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cBorder.Texture = arrOtherData(0).Trim
                                                    cMaterialFile.Close()
                                                    bRet = True
                                                    ' Returns True after closing.
                                                    Return bRet
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Returns False when the file ends inside the block.
                                    Return bRet
                                End If
                            Loop
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Reached only when no [Types] header exists.
                cMaterialFile.Close()
            Catch ex As Exception
            End Try
        Else
        End If

        ' True only on a match.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetPanelPriceByThickness(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cPanel As Pannello) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file il prezzo relativo ad uno spessore
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Materials kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the panel's material file.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by the outer scan and the price reader.
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans the whole file for a [Price] section.
                Do
                    ' Untrimmed read; the header must start the line.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' The first line after [Price] decides the mode: a single non-empty
                            ' value is a fixed price; otherwise it is the first thickness;price
                            ' pair, whose price is taken at once as the starting value.
                            If (strMaterialData IsNot Nothing) Then
                                ' Splitting on ';' gives one field for a fixed price and two for a
                                ' thickness;price pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Each following pair is compared by thickness against
                                        ' cPanel.S. Pairs must be in ascending thickness because
                                        ' the loop stops at the first one larger than S.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Worked example with S = 18 and pairs 10;5, 16;7, 20;9:
                                        ' the first sets 5, 16 is not above 18 so 7 follows, 20 is
                                        ' above 18 so the loop stops with 7. With S = 8 the result
                                        ' is 5, since the first pair's thickness is never
                                        ' compared.
                                        If (strMaterialData) IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the price block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A single value appearing after some pairs
                                                ' overrides everything read so far and ends the
                                                ' block.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' The single value becomes the price whatever the
                                                    ' panel's thickness.
                                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop at once.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cPanel.S Then
                                                        'Imposta il prezzo relativo
                                                        cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                                ' True once a [Price] block was read. The outer loop keeps
                                ' scanning, so a later [Price] block in the same file would be
                                ' applied again over this one.
                                bRet = True
                            Else
                                ' Reached only if the line after [Price] is Nothing; the result
                                ' stays False.
                                Return bRet
                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the whole file has been scanned.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception, including a pair line missing its price field, ends here with
                ' False; UnitPrice keeps whatever value it had been given before the failure.
                bRet = False
            End Try
        Else
        End If

        ' False when the file is missing, has no [Price] section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetCoverPriceByThickness(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCover As Cover) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file il prezzo relativo ad uno spessore per i rivestimenti
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Covers can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Cover prices come from the Covers kind folder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        ' Full .dat path of the cover material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by the outer scan and the price reader.
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans the file for a [Price] section.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' The first line after [Price] is either a fixed price or the first
                            ' pair, as in GetPanelPriceByThickness.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means a fixed price, two a thickness;price pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is read as a fixed price;
                                ' unlike the panel version there is no test that the field is
                                ' non-empty.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cCover.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cCover.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Later pairs are compared against cCover.Thickness and
                                        ' must ascend; the last pair not above the thickness gives
                                        ' the price.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If (strMaterialData) IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price
                                                ' and ends the block.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override for every thickness.
                                                    cCover.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cCover.Thickness Then
                                                        'Imposta il prezzo relativo
                                                        cCover.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                                ' True once a [Price] block was read; a later block in the file
                                ' would overwrite it.
                                bRet = True
                            Else
                                ' The result stays False.
                                Return bRet
                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False with UnitPrice as last set.
                bRet = False
            End Try
        Else
        End If

        ' False for a missing file, no [Price] section, or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetBorderPriceByThickness(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cBorder As Border) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file il prezzo relativo ad uno spessore per i bordi
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Borders can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Border prices come from the Borders kind folder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        ' Full .dat path of the border material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by the scan and the price reader.
                Dim strMaterialData As String
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans the file for a [Price] section.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' The first line is a fixed price or the first thickness;price pair.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means a fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any line with no semicolon counts as a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cBorder.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cBorder.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Later pairs are compared against cBorder.Thickness in
                                        ' ascending order.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If (strMaterialData) IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price
                                                ' and ends the block.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override for every thickness.
                                                    cBorder.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cBorder.Thickness Then
                                                        'Imposta il prezzo relativo
                                                        cBorder.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                                ' True once a [Price] block was read.
                                bRet = True
                            Else
                                ' The result stays False.
                                Return bRet
                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False with UnitPrice as last set.
                bRet = False
            End Try
        Else
        End If

        ' False for a missing file, no [Price] section, or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populatePanelInformations(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cPanel As Pannello) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le informazioni del pannello. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the panel's material file under Materials and the optional category.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line; each section reader advances it, and the header tests that follow
                ' look at whatever line it holds afterwards.
                Dim strMaterialData As String
                ' ';' separates fields in every section.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' GrainDirection is reset to 0 before scanning, so a file without [GrainDirection]
                ' leaves 0 rather than a previous material's value. Other fields are overwritten
                ' only when their section is present.
                cPanel.GrainDirection = 0
                ' One pass over the file: each line read here is tested against every section
                ' header in turn. Sections should be separated by blank lines, because each reader
                ' consumes lines until it meets a blank or another stop condition.
                Do
                    ' Untrimmed read; headers must start the line.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Texture and Transparency are reset only when a [Types] section is
                            ' met, so a file without one keeps the panel's previous texture.
                            cPanel.Texture = ""
                            ' 100 is the default transparency when a matched line has no third
                            ' field.
                            cPanel.Transparency = 100
                            ' Scans type lines until a blank line, a match, or end of file.
                            Do
                                ' ?.Trim keeps end of file as Nothing.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block; the empty line left in the
                                    ' variable matches none of the headers below.
                                    If strMaterialData = "" Then
                                        'Esce poichè non ci sono altri dati
                                        Exit Do
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines without a semicolon are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' Transparency defaults to 100 for each candidate line
                                            ' and is replaced only by a third field:
                                            ' Oak;oak.jpg;70 gives 70, while Oak;oak.jpg gives
                                            ' 100.
                                            Dim intTransparency As Integer = 100
                                            ' First line whose trimmed first field equals
                                            ' MaterialType is applied.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' Holds the texture field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' A third field is read through Val; a value with a
                                                ' fraction is then stored in the Integer, rounded by
                                                ' the implicit conversion.
                                                If arrMaterialData.Length = 3 Then
                                                    intTransparency = Val(arrMaterialData(2))
                                                End If
                                                ' The texture field is split again on ';' and its
                                                ' first piece is used.
                                                arrMaterialData = strOtherData.Split(cSeparator)
                                                ' The trimmed first piece becomes the texture.
                                                cPanel.Texture = arrMaterialData(0).Trim
                                                ' Transparency is the third field's value or 100.
                                                cPanel.Transparency = intTransparency
                                                ' Stops at the first match; the rest of the block is
                                                ' then read by the outer loop and matches no header.
                                                Exit Do
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file inside [Types] ends the block with the reset
                                    ' defaults.
                                    Exit Do
                                End If
                            Loop
                        End If
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Price block as in GetPanelPriceByThickness: a single first value is
                            ' fixed; otherwise pairs are scanned in ascending thickness against
                            ' cPanel.S and the last one not above it gives the price.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means a fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Lines here are read untrimmed and trimmed only when
                                        ' split, so only a truly empty line ends the block as
                                        ' blank.
                                        strMaterialData = cMaterialFile.ReadLine
                                        ' Guards against end of file.
                                        If strMaterialData IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' An empty line ends the price block.
                                                Exit Do
                                            Else
                                                ' Trimming before the split keeps surrounding spaces
                                                ' out of the first field.
                                                arrMaterialData = strMaterialData.Trim.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price
                                                ' and ends the block.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0) <> "" Then
                                                    ' Fixed override for every thickness.
                                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cPanel.S Then
                                                        'Imposta il prezzo relativo
                                                        cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop, and the Nothing
                                            ' left in the variable then ends the outer scan.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                            Else

                            End If
                        End If
                        'Cerca la sezione della densità
                        If strMaterialData.StartsWith("[DM]") = True Then
                            'Legge il dato della densità
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [DM] takes the next line as density through Val, so 0.65 gives 0.65
                            ' and text gives 0.
                            If (strMaterialData IsNot Nothing) Then
                                ' The density stored in MassDensity by SaveConfiguration.
                                cPanel.Density = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'unità di misura
                        If strMaterialData.StartsWith("[UM]") = True Then
                            'Legge il dato dell'unità di misura
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [UM] is followed by one line holding a numeric unit code.
                            If (strMaterialData IsNot Nothing) Then
                                ' DisplayConfiguration shows codes 0, 1 and 2 with the pieces, ML
                                ' and MQ captions.
                                cPanel.UnitOfMeasure = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dello scarto
                        If strMaterialData.StartsWith("[Discard]") = True Then
                            'Legge il dato dello scarto
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [Discard] is followed by one numeric line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line; text gives 0.
                                cPanel.Discard = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'espressione per il codice automatico
                        If strMaterialData.StartsWith("[AutoCode]") = True Then
                            'Legge le 2 linee con le istruzioni
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Codice
                            ' [AutoCode] is followed by exactly two lines: the code expression
                            ' first, then the description expression.
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text; SaveConfiguration later writes it with <
                                ' and > turned into [ and ].
                                cPanel.CodeExpression = strMaterialData
                            Else

                            End If
                            ' The second line after the header is always taken as the description,
                            ' even if blank.
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Descrizione
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text.
                                cPanel.DescrExpression = strMaterialData
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle maggiorazioni
                        If strMaterialData.StartsWith("[OveriDims]") = True Then
                            ' lIndex counts data lines in [OveriDims]: the first fills the H
                            ' option and value, the second L, the third S.
                            Dim lIndex As Integer = 1
                            ' Reads up to three data lines.
                            Do
                                'Gestisce 3 righe
                                Dim blnBreak As Boolean = True
                                ' blnBreak starts True on each pass and only the first two data
                                ' lines clear it, so the loop leaves after the third data line, or
                                ' at once on a blank, comment or bracketed line.
                                strMaterialData = cMaterialFile.ReadLine
                                ' End of file ends the section and, through the outer While, the
                                ' scan.
                                If strMaterialData IsNot Nothing Then
                                    'Gestisce le righe di commento
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        'Verifica il dato
                                        If strMaterialData.Trim() <> "" Then
                                            ' Each data line is option;value.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' Chooses the target dimension by line position.
                                            Select Case lIndex
                                                Case 1
                                                    cPanel.OverdimOptionH = Val(arrMaterialData(0))
                                                    ' The value is kept as trimmed text, not parsed.
                                                    cPanel.OverdimValueH = arrMaterialData(1).Trim
                                                    ' Continue to the L line.
                                                    blnBreak = False
                                                Case 2
                                                    ' Second data line: option and value for L.
                                                    cPanel.OverdimOptionL = Val(arrMaterialData(0))
                                                    ' Kept as text.
                                                    cPanel.OverdimValueL = arrMaterialData(1).Trim
                                                    ' Continue to the S line.
                                                    blnBreak = False
                                                Case 3
                                                    ' Third data line: option and value for S.
                                                    cPanel.OverdimOptionS = Val(arrMaterialData(0))
                                                    ' Kept as text.
                                                    cPanel.OverdimValueS = arrMaterialData(1).Trim
                                                    ' Stop after the third line.
                                                    blnBreak = True
                                            End Select
                                            ' Advances to the next dimension.
                                            lIndex = lIndex + 1
                                        End If
                                    End If
                                    ' Leaves after the third data line or on any non-data line.
                                    If blnBreak = True Then Exit Do
                                Else
                                    ' End of file ends the section.
                                    Exit Do
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        Else

                        End If
                        'Cerca la sezione delle direzioni di lavorazione
                        If strMaterialData.StartsWith("[GrainDirection]") = True Then
                            'Legge il dato
                            strMaterialData = cMaterialFile.ReadLine
                            ' [GrainDirection] is followed by one numeric line.
                            If (strMaterialData IsNot Nothing) Then
                                ' DisplayConfiguration names codes 0, 1 and 2; any other number is
                                ' stored as is.
                                cPanel.GrainDirection = Val(strMaterialData.Trim)
                            Else

                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
                ' True whenever the file was read to the end without an exception, even if it had
                ' none of the sections.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False; fields set before it keep their new values.
                bRet = False
            End Try
        Else

        End If

        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populatePanelInformations(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByRef cPanel As Generic) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le informazioni del pannello. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the generic material under Materials.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by all section readers.
                Dim strMaterialData As String
                ' ';' separates fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Single pass over the file, testing each line against every header.
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Reset on entering [Types], so a file without that section keeps the
                            ' previous texture.
                            cPanel.Texture = ""
                            ' 100 is the default transparency.
                            cPanel.Transparency = 100
                            ' Scans type lines until a blank line, a match, or end of file.
                            Do
                                ' ?.Trim keeps end of file as Nothing.
                                strMaterialData = cMaterialFile.ReadLine?.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        'Esce poichè non ci sono altri dati
                                        Exit Do
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        Dim strMaterialType As String = ""
                                        If cPanel.MaterialType = "" Then strMaterialType = arrMaterialData(0).Trim
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' First line whose trimmed first field equals
                                            ' MaterialType is applied.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' Transparency is looked for inside the second
                                                ' field, as in the Generic overload of
                                                ' GetPanelTextureByMaterialType.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';'.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces set texture and transparency.
                                                If arrOtherData.Length = 2 Then
                                                    ' Trimmed first piece is the texture.
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Val of the second piece is the transparency.
                                                    cPanel.Transparency = Val(arrOtherData(1))
                                                    Exit Do
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Stops at the first match.
                                                    Exit Do
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file ends the block.
                                    Exit Do
                                End If
                            Loop
                        End If
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Price block as in the Pannello overload, compared against cPanel.S.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Each line is trimmed as it is read here.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If strMaterialData IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price
                                                ' and ends the block.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override.
                                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cPanel.S Then
                                                        'Imposta il prezzo relativo
                                                        cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                            Else

                            End If
                        End If
                        'Cerca la sezione della densità
                        If strMaterialData.StartsWith("[DM]") = True Then
                            'Legge il dato della densità
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [DM] density line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line; text gives 0.
                                cPanel.Density = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'unità di misura
                        If strMaterialData.StartsWith("[UM]") = True Then
                            'Legge il dato dell'unità di misura
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [UM] unit code line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Numeric code; DisplayConfiguration names 0, 1 and 2.
                                cPanel.UnitOfMeasure = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dello scarto
                        If strMaterialData.StartsWith("[Discard]") = True Then
                            'Legge il dato dello scarto
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [Discard] line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cPanel.Discard = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'espressione per il codice automatico
                        If strMaterialData.StartsWith("[AutoCode]") = True Then
                            'Legge le 2 linee con le istruzioni
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Codice
                            ' [AutoCode]: code expression first.
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text.
                                cPanel.CodeExpression = strMaterialData
                            Else

                            End If
                            ' The second line is taken as the description expression.
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Descrizione
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text.
                                cPanel.DescrExpression = strMaterialData
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle maggiorazioni
                        If strMaterialData.StartsWith("[OveriDims]") = True Then
                            ' Same three-line [OveriDims] layout as the Pannello overload: H, then
                            ' L, then S.
                            Dim lIndex As Integer = 1
                            ' Reads up to three data lines.
                            Do
                                'Gestisce 3 righe
                                Dim blnBreak As Boolean = True
                                ' Untrimmed read; blank, comment or bracketed lines end the
                                ' section.
                                strMaterialData = cMaterialFile.ReadLine
                                ' End of file ends the section.
                                If strMaterialData IsNot Nothing Then
                                    'Gestisce le righe di commento
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        'Verifica il dato
                                        If strMaterialData.Trim() <> "" Then
                                            ' Each data line is option;value.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' Line position selects the dimension.
                                            Select Case lIndex
                                                Case 1
                                                    ' Option through Val, value kept as text.
                                                    cPanel.OverdimOptionH = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueH = arrMaterialData(1).Trim
                                                    ' Continue to L.
                                                    blnBreak = False
                                                Case 2
                                                    ' Second line: L option and value.
                                                    cPanel.OverdimOptionL = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueL = arrMaterialData(1).Trim
                                                    ' Continue to S.
                                                    blnBreak = False
                                                Case 3
                                                    ' Third line: S option and value.
                                                    cPanel.OverdimOptionS = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueS = arrMaterialData(1).Trim
                                                    ' Stop after S.
                                                    blnBreak = True
                                            End Select
                                            ' Next dimension.
                                            lIndex = lIndex + 1
                                        End If
                                    End If
                                    ' Leaves after the third data line or on any non-data line.
                                    If blnBreak = True Then Exit Do
                                Else
                                    ' End of file ends the section.
                                    Exit Do
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' This overload reads no [GrainDirection] section, so a Generic object's grain
                ' direction is never set from the file here.
                cMaterialFile.Close()
                ' True when the file was read to the end.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populatePanelInformations(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByRef cPanel As Curved) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le informazioni del pannello. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Curved can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Curved panels read their data from the Curved kind folder.
        Dim strMaterialsFolder As String = strPanelsFolder + "Curved\" + strMaterialCategory
        ' Full .dat path of the curved material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by all section readers.
                Dim strMaterialData As String
                ' ';' separates fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Single pass over the file, testing each line against every header.
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Reset on entering [Types].
                            cPanel.Texture = ""
                            ' Default transparency 100.
                            cPanel.Transparency = 100
                            ' Scans type lines until a blank line, a match, or end of file.
                            Do
                                ' Each line of the block is trimmed before it is tested.
                                strMaterialData = cMaterialFile.ReadLine.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        'Esce poichè non ci sono altri dati
                                        Exit Do
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        Dim strMaterialType As String = ""
                                        If cPanel.MaterialType = "" Then strMaterialType = arrMaterialData(0).Trim
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' First line whose trimmed first field equals
                                            ' MaterialType is applied.
                                            If cPanel.MaterialType = arrMaterialData(0).Trim Then
                                                ' Transparency is looked for inside the second
                                                ' field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' The second field is split again on ';'.
                                                Dim arrOtherData As String() = strOtherData.Split(cSeparator)
                                                ' Two pieces set texture and transparency.
                                                If arrOtherData.Length = 2 Then
                                                    ' Trimmed first piece is the texture.
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Val of the second piece is the transparency.
                                                    cPanel.Transparency = Val(arrOtherData(1))
                                                    Exit Do
                                                ElseIf arrOtherData.Length = 1 Then
                                                    cPanel.Texture = arrOtherData(0).Trim
                                                    ' Stops at the first match.
                                                    Exit Do
                                                Else
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file ends the block.
                                    Exit Do
                                End If
                            Loop
                        End If
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Price block compared against cPanel.S, as in the other panel
                            ' overloads.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Each line is trimmed as it is read.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If strMaterialData IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override.
                                                    cPanel.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cPanel.S Then
                                                        'Imposta il prezzo relativo
                                                        cPanel.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                            Else

                            End If
                        End If
                        'Cerca la sezione della densità
                        If strMaterialData.StartsWith("[DM]") = True Then
                            'Legge il dato della densità
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [DM] density line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cPanel.Density = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'unità di misura
                        If strMaterialData.StartsWith("[UM]") = True Then
                            'Legge il dato dell'unità di misura
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [UM] unit code line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Numeric code.
                                cPanel.UnitOfMeasure = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dello scarto
                        If strMaterialData.StartsWith("[Discard]") = True Then
                            'Legge il dato dello scarto
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [Discard] line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cPanel.Discard = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dell'espressione per il codice automatico
                        If strMaterialData.StartsWith("[AutoCode]") = True Then
                            'Legge le 2 linee con le istruzioni
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Codice
                            ' [AutoCode]: code expression first.
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text.
                                cPanel.CodeExpression = strMaterialData
                            Else

                            End If
                            ' Second line: the description expression.
                            strMaterialData = cMaterialFile.ReadLine.Trim 'Descrizione
                            If (strMaterialData IsNot Nothing) Then
                                ' Stored as trimmed text.
                                cPanel.DescrExpression = strMaterialData
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle maggiorazioni
                        If strMaterialData.StartsWith("[OveriDims]") = True Then
                            ' [OveriDims]: H, L, S lines in that order.
                            Dim lIndex As Integer = 1
                            ' Reads up to three data lines.
                            Do
                                'Gestisce 3 righe
                                Dim blnBreak As Boolean = True
                                ' Untrimmed read; non-data lines end the section.
                                strMaterialData = cMaterialFile.ReadLine
                                ' End of file ends the section.
                                If strMaterialData IsNot Nothing Then
                                    'Gestisce le righe di commento
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        'Verifica il dato
                                        If strMaterialData.Trim() <> "" Then
                                            ' Each data line is option;value.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' Line position selects the dimension.
                                            Select Case lIndex
                                                Case 1
                                                    ' Option through Val, value kept as text.
                                                    cPanel.OverdimOptionH = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueH = arrMaterialData(1).Trim
                                                    ' Continue to L.
                                                    blnBreak = False
                                                Case 2
                                                    ' Second line: L.
                                                    cPanel.OverdimOptionL = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueL = arrMaterialData(1).Trim
                                                    ' Continue to S.
                                                    blnBreak = False
                                                Case 3
                                                    ' Third line: S.
                                                    cPanel.OverdimOptionS = Val(arrMaterialData(0))
                                                    cPanel.OverdimValueS = arrMaterialData(1).Trim
                                                    ' Stop after S.
                                                    blnBreak = True
                                            End Select
                                            ' Next dimension.
                                            lIndex = lIndex + 1
                                        End If
                                    End If
                                    ' Leaves after the third line or on any non-data line.
                                    If blnBreak = True Then Exit Do
                                Else
                                    ' End of file ends the section.
                                    Exit Do
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Like the Generic overload, no [GrainDirection] section is read for Curved.
                cMaterialFile.Close()
                ' True when the file was read to the end.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateCoverInformations(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cCover As Cover) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le informazioni del rivestimento. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Covers can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Covers kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        ' Full .dat path of the cover material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by all section readers.
                Dim strMaterialData As String
                ' ';' separates fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Single pass: [Types], [Price], [UM], [Discard], [GrainDirection] and [OveriDims]
                ' are read. Covers have no [DM] or [AutoCode] handling.
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Reset on entering [Types].
                            cCover.Texture = ""
                            ' Default transparency 100.
                            cCover.Transparency = 100
                            ' Scans type lines until a blank line, a match, or end of file.
                            Do
                                ' Each line of the block is trimmed before it is tested.
                                strMaterialData = cMaterialFile.ReadLine.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        'Esce poichè non ci sono altri dati
                                        Exit Do
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' First line whose trimmed first field equals the
                                            ' cover's MaterialType is applied.
                                            If cCover.MaterialType = arrMaterialData(0).Trim Then
                                                ' Like the Pannello panel overload, covers take
                                                ' transparency from a third field:
                                                ' Linen;linen.jpg;50 gives 50.
                                                Dim intTransparency As Integer = 100
                                                If arrMaterialData.Length = 3 Then
                                                    ' Val of the third field, stored into the Integer.
                                                    intTransparency = Val(arrMaterialData(2))
                                                End If
                                                ' The texture field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' Split again on ';'; the first piece is used.
                                                arrMaterialData = strOtherData.Split(cSeparator)
                                                ' Trimmed first piece is the texture.
                                                cCover.Texture = arrMaterialData(0).Trim
                                                ' Transparency is the third field's value or 100.
                                                cCover.Transparency = intTransparency
                                                ' Stops at the first match.
                                                Exit Do
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file ends the block.
                                    Exit Do
                                End If
                            Loop
                        End If
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Price block compared against cCover.Thickness.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cCover.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cCover.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Each line is trimmed as it is read.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If strMaterialData IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override.
                                                    cCover.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cCover.Thickness Then
                                                        'Imposta il prezzo relativo
                                                        cCover.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                            Else

                            End If
                        End If
                        'Cerca la sezione dell'unità di misura
                        If strMaterialData.StartsWith("[UM]") = True Then
                            'Legge il dato dell'unità di misura
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [UM] unit code line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Numeric code as named by DisplayConfiguration.
                                cCover.UnitOfMeasure = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dello scarto
                        If strMaterialData.StartsWith("[Discard]") = True Then
                            'Legge il dato dello scarto
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [Discard] line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cCover.Discard = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione della direzione della venatura
                        If strMaterialData.StartsWith("[GrainDirection]") = True Then
                            'Legge il dato della direzione di lavoro
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [GrainDirection] line; unlike the panel overload, the cover's grain
                            ' direction is not reset beforehand, so it keeps its old value when
                            ' the section is missing.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cCover.GrainDirection = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle maggiorazioni
                        If strMaterialData.StartsWith("[OveriDims]") = True Then
                            ' [OveriDims]: H, L, S lines in that order.
                            Dim lIndex As Integer = 1
                            ' Reads up to three data lines.
                            Do
                                'Gestisce 3 righe
                                Dim blnBreak As Boolean = True
                                ' Untrimmed read; non-data lines end the section.
                                strMaterialData = cMaterialFile.ReadLine
                                ' End of file ends the section.
                                If strMaterialData IsNot Nothing Then
                                    'Gestisce le righe di commento
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        'Verifica il dato
                                        If strMaterialData.Trim() <> "" Then
                                            ' Each data line is option;value.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' Line position selects the dimension.
                                            Select Case lIndex
                                                Case 1
                                                    ' Option through Val, value kept as text.
                                                    cCover.OverdimOptionH = Val(arrMaterialData(0))
                                                    cCover.OverdimValueH = arrMaterialData(1).Trim
                                                    ' Continue to L.
                                                    blnBreak = False
                                                Case 2
                                                    ' Second line: L.
                                                    cCover.OverdimOptionL = Val(arrMaterialData(0))
                                                    cCover.OverdimValueL = arrMaterialData(1).Trim
                                                    ' Continue to S.
                                                    blnBreak = False
                                                Case 3
                                                    ' Third line: S.
                                                    cCover.OverdimOptionS = Val(arrMaterialData(0))
                                                    cCover.OverdimValueS = arrMaterialData(1).Trim
                                                    ' Stop after S.
                                                    blnBreak = True
                                            End Select
                                            ' Next dimension.
                                            lIndex = lIndex + 1
                                        End If
                                    End If
                                    ' Leaves after the third line or on any non-data line.
                                    If blnBreak = True Then Exit Do
                                Else
                                    ' End of file ends the section.
                                    Exit Do
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
                ' True when the file was read to the end.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateBorderInformations(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cBorder As Border) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le informazioni del bordo. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = Nothing
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Borders can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Borders kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        ' Full .dat path of the border material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by all section readers.
                Dim strMaterialData As String
                ' ';' separates fields.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Single pass: [Types], [Price], [UM], [Discard] and [OveriDims] only; borders
                ' read no density, auto-code or grain section.
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione dei tipi
                        If strMaterialData.StartsWith("[Types]") = True Then
                            ' Reset on entering [Types].
                            cBorder.Texture = ""
                            ' Default transparency 100.
                            cBorder.Transparency = 100
                            ' Scans type lines until a blank line, a match, or end of file.
                            Do
                                ' Each line of the block is trimmed before it is tested.
                                strMaterialData = cMaterialFile.ReadLine.Trim
                                If (strMaterialData IsNot Nothing) Then
                                    ' A blank line ends the block.
                                    If strMaterialData = "" Then
                                        'Esce poichè non ci sono altri dati
                                        Exit Do
                                    Else
                                        'Verifica il tipo che è il primo dato
                                        Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                        ' Lines with a name only are passed over.
                                        If arrMaterialData.Length > 1 Then
                                            ' The border's MaterialType must equal the bare first
                                            ' field; a name carrying the " | " suffix shown by
                                            ' populateComboTypesBorder would not match.
                                            If cBorder.MaterialType = arrMaterialData(0).Trim Then
                                                ' Transparency comes from the third field when
                                                ' present, otherwise 100.
                                                Dim intTransparency As Integer = 100
                                                If arrMaterialData.Length = 3 Then
                                                    ' Val of the third field.
                                                    intTransparency = Val(arrMaterialData(2))
                                                End If
                                                ' The texture field.
                                                Dim strOtherData As String = arrMaterialData(1).Trim
                                                ' Split again on ';'; the first piece is used.
                                                arrMaterialData = strOtherData.Split(cSeparator)
                                                ' Trimmed first piece is the texture.
                                                cBorder.Texture = arrMaterialData(0).Trim
                                                ' Third field's value or 100.
                                                cBorder.Transparency = intTransparency
                                                ' Stops at the first match.
                                                Exit Do
                                            End If
                                        End If
                                    End If
                                Else
                                    ' End of file ends the block.
                                    Exit Do
                                End If
                            Loop
                        End If
                        'Cerca la sezione del prezzo
                        If strMaterialData.StartsWith("[Price]") = True Then
                            'Legge il primo dato di prezzo
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Price block compared against cBorder.Thickness.
                            If (strMaterialData IsNot Nothing) Then
                                ' One field means fixed price, two a pair.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                ' Any first line with no semicolon is a fixed price.
                                If arrMaterialData.Length < 2 Then
                                    'Se non esistono spessori, il prezzo è fisso
                                    cBorder.UnitPrice = Val(arrMaterialData(0).Trim)
                                Else
                                    'Prende il primo prezzo
                                    cBorder.UnitPrice = Val(arrMaterialData(1).Trim)
                                    'Cerca il prezzo in funzione dello spessore
                                    Do
                                        ' Each line is trimmed as it is read.
                                        strMaterialData = cMaterialFile.ReadLine.Trim
                                        ' Guards against end of file.
                                        If strMaterialData IsNot Nothing Then
                                            'Se linea vuota esce
                                            If strMaterialData = "" Then
                                                ' A blank line ends the block.
                                                Exit Do
                                            Else
                                                arrMaterialData = strMaterialData.Split(cSeparator)
                                                ' A lone value after the pairs overrides the price.
                                                If arrMaterialData.Length < 2 And arrMaterialData(0).Trim <> "" Then
                                                    ' Fixed override.
                                                    cBorder.UnitPrice = Val(arrMaterialData(0).Trim)
                                                    ' Leaves the price loop.
                                                    Exit Do
                                                Else
                                                    'Verifica lo spessore che è il primo dato
                                                    If Val(arrMaterialData(0).Trim) <= cBorder.Thickness Then
                                                        'Imposta il prezzo relativo
                                                        cBorder.UnitPrice = Val(arrMaterialData(1).Trim)
                                                    Else
                                                        'Troppo di più, esce poichè gli spessori sono ordinati
                                                        Exit Do
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' End of file ends the price loop.
                                            Exit Do
                                        End If
                                    Loop
                                End If
                            Else

                            End If
                        End If
                        'Cerca la sezione dell'unità di misura
                        If strMaterialData.StartsWith("[UM]") = True Then
                            'Legge il dato dell'unità di misura
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [UM] unit code line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Numeric code.
                                cBorder.UnitOfMeasure = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione dello scarto
                        If strMaterialData.StartsWith("[Discard]") = True Then
                            'Legge il dato dello scarto
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [Discard] line.
                            If (strMaterialData IsNot Nothing) Then
                                ' Val of the line.
                                cBorder.Discard = Val(strMaterialData)
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle maggiorazioni
                        If strMaterialData.StartsWith("[OveriDims]") = True Then
                            ' [OveriDims]: H, L, S lines in that order.
                            Dim lIndex As Integer = 1
                            ' Reads up to three data lines.
                            Do
                                'Gestisce 3 righe
                                Dim blnBreak As Boolean = True
                                ' Untrimmed read; non-data lines end the section.
                                strMaterialData = cMaterialFile.ReadLine
                                ' End of file ends the section.
                                If strMaterialData IsNot Nothing Then
                                    'Gestisce le righe di commento
                                    If strMaterialData.StartsWith("#") = False And strMaterialData.StartsWith("[") = False Then
                                        'Verifica il dato
                                        If strMaterialData.Trim() <> "" Then
                                            ' Each data line is option;value.
                                            Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                            ' Line position selects the dimension.
                                            Select Case lIndex
                                                Case 1
                                                    ' Option through Val, value kept as text.
                                                    cBorder.OverdimOptionH = Val(arrMaterialData(0))
                                                    cBorder.OverdimValueH = arrMaterialData(1).Trim
                                                    ' Continue to L.
                                                    blnBreak = False
                                                Case 2
                                                    ' Second line: L.
                                                    cBorder.OverdimOptionL = Val(arrMaterialData(0))
                                                    cBorder.OverdimValueL = arrMaterialData(1).Trim
                                                    ' Continue to S.
                                                    blnBreak = False
                                                Case 3
                                                    ' Third line: S.
                                                    cBorder.OverdimOptionS = Val(arrMaterialData(0))
                                                    cBorder.OverdimValueS = arrMaterialData(1).Trim
                                                    ' Stop after S.
                                                    blnBreak = True
                                            End Select
                                            ' Next dimension.
                                            lIndex = lIndex + 1
                                        End If
                                    End If
                                    ' Leaves after the third line or on any non-data line.
                                    If blnBreak = True Then Exit Do
                                Else
                                    ' End of file ends the section.
                                    Exit Do
                                End If
                            Loop While (strMaterialData IsNot Nothing)
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
                ' True when the file was read to the end.
                bRet = True
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False for a missing file or a failure.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboCurvedDimensions(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cComboL As ComboBox, ByVal cComboS As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le combo delle dimensioni. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"
        ' Both combos are cleared before the file check, so a missing file leaves them empty.
        cComboL.Items.Clear() 'Lati lunghi
        ' Thickness choices for the curved material.
        cComboS.Items.Clear() 'Spessori
        ' Stays False unless an [L] or [S] section is read.
        Dim bRet As Boolean = Nothing

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Curved can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Curved kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Curved\" + strMaterialCategory
        ' Full .dat path of the curved material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by the section readers.
                Dim strMaterialData As String
                ' ';' separates the values on a dimension line.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' One pass; curved materials have [L] and [S] sections but no [H].
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione delle dimensioni L
                        If strMaterialData.StartsWith("[L]") = True Then
                            'Legge il primo dato di lunghezza
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [L] is followed by one line holding every length separated by
                            ' semicolons; only that line is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Example: 1200;2500,5;0 gives three pieces.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each piece is checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Commas become dots before Val, which accepts only '.' as
                                    ' decimal mark: 2500,5 becomes 2500.5 and is kept, while 0,
                                    ' blanks and text give 0 and are dropped.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' The entry stored is the text with dots, not the parsed
                                        ' number, so 1200.50 stays 1200.50.
                                        cComboL.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the section line is read, even if every value was
                                ' dropped.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle dimensioni S
                        If strMaterialData.StartsWith("[S]") = True Then
                            'Legge il primo dato di spessore
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' [S] thicknesses use the same one-line layout.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the thickness line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each thickness checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Same comma-to-dot conversion before Val.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive thicknesses are added as text.
                                        cComboS.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the section line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False; values added before it stay.
                bRet = False
            End Try
        Else

        End If

        ' False when the file is missing, holds neither section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboDimensions(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cComboH As ComboBox, ByVal cComboL As ComboBox, ByVal cComboS As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola le combo delle dimensioni. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        cComboH.Items.Clear() 'Lati stretti
        ' Long-side choices; all three combos are cleared first so stale sizes never remain.
        cComboL.Items.Clear() 'Lati lunghi
        ' Thickness choices.
        cComboS.Items.Clear() 'Spessori
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"
        ' Stays False unless a dimension section is read.
        Dim bRet As Boolean = Nothing

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Materials kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the panel material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line, shared by the section readers.
                Dim strMaterialData As String
                ' ';' separates values on a dimension line.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' One pass reading [H], [L] and [S], each a single line of values.
                Do
                    ' Untrimmed read for the header tests.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione delle dimensioni H
                        If strMaterialData.StartsWith("[H]") = True Then
                            'Legge il primo dato di altezza
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [H] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Example: 600;1220,5 gives two heights, 600 and 1220.5.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each piece checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Commas become dots so Val reads the fraction.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text.
                                        cComboH.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [H] line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle dimensioni L
                        If strMaterialData.StartsWith("[L]") = True Then
                            'Legge il primo dato di lunghezza
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [L] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the length line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each piece checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Comma-to-dot conversion before Val.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text.
                                        cComboL.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [L] line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                        'Cerca la sezione delle dimensioni S
                        If strMaterialData.StartsWith("[S]") = True Then
                            'Legge il primo dato di spessore
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [S] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the thickness line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each piece checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Comma-to-dot conversion before Val.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text.
                                        cComboS.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [S] line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False when the file is missing, holds no dimension section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboPanelS(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cComboS As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo degli spessori. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        cComboS.Items.Clear() 'Spessori
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"
        ' Stays False unless an [S] section is read; the combo was cleared above.
        Dim bRet As Boolean = Nothing

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Materials can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Materials kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Materials\" + strMaterialCategory
        ' Full .dat path of the panel material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line.
                Dim strMaterialData As String
                ' ';' separates the thicknesses.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Reads only the [S] section, leaving the height and length combos of
                ' populateComboDimensions alone.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        ' A second [S] section later in the file would add its values after the
                        ' first.
                        If strMaterialData.StartsWith("[S]") = True Then
                            'Legge il primo dato di spessore
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [S] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the thickness line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each thickness checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Comma-to-dot conversion: 18,5 becomes 18.5.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text.
                                        cComboS.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [S] line is read.
                                bRet = True
                            Else

                            End If
                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False when the file is missing, has no [S] section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboCoverS(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cComboS As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo degli spessori dei rivestimenti. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"
        ' Cleared before the file check.
        cComboS.Items.Clear() 'Spessori
        ' Stays False unless an [S] section is read.
        Dim bRet As Boolean = Nothing

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Covers can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Covers kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Covers\" + strMaterialCategory
        ' Full .dat path of the cover material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line.
                Dim strMaterialData As String
                ' ';' separates the thicknesses.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Scans for the [S] section.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione delle dimensioni S
                        If strMaterialData.StartsWith("[S]") = True Then
                            'Legge il primo dato di spessore
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [S] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the thickness line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each thickness checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Comma-to-dot conversion before Val.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text; these are the
                                        ' values GetCoverPriceByThickness compares through
                                        ' cCover.Thickness.
                                        cComboS.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [S] line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False when the file is missing, has no [S] section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateComboBorderS(ByVal strMaterialCategory As String, ByVal strMaterialFile As String, ByVal cComboS As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo degli spessori dei bordi. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        'Completa la categoria
        If strMaterialCategory <> "" Then strMaterialCategory = strMaterialCategory & "\"
        ' Cleared before the file check.
        cComboS.Items.Clear() 'Spessori
        ' Stays False unless an [SB] section is read.
        Dim bRet As Boolean = Nothing

        'Popola i dati
        Dim strPanelsFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Borders can be appended.
        If strPanelsFolder.EndsWith("\") = False Then strPanelsFolder = strPanelsFolder + "\"
        ' Borders kind folder plus the optional category.
        Dim strMaterialsFolder As String = strPanelsFolder + "Borders\" + strMaterialCategory
        ' Full .dat path of the border material.
        Dim strMaterialFileName As String = strMaterialsFolder + strMaterialFile + ".dat"
        'Verifica la presenza dei dati degli utenti
        If My.Computer.FileSystem.FileExists(strMaterialFileName) Then
            ' Declared outside the Try; closed after the scan.
            Dim cMaterialFile As StreamReader
            Try
                'File dei materiali
                cMaterialFile = New StreamReader(strMaterialFileName, System.Text.Encoding.Default)
                ' Current line.
                Dim strMaterialData As String
                ' ';' separates the thicknesses.
                Dim cSeparator As Char() = {CType(";", Char)}
                ' Border thicknesses sit under [SB], not [S], so a border file's [S] section is
                ' not read here.
                Do
                    ' Untrimmed read for the header test.
                    strMaterialData = cMaterialFile.ReadLine
                    If (strMaterialData IsNot Nothing) Then
                        'Cerca la sezione delle dimensioni SB
                        If strMaterialData.StartsWith("[SB]") = True Then
                            'Legge il primo dato di spessore
                            strMaterialData = cMaterialFile.ReadLine.Trim
                            ' Only the one line after [SB] is read.
                            If (strMaterialData IsNot Nothing) Then
                                ' Pieces of the thickness line.
                                Dim arrMaterialData As String() = strMaterialData.Split(cSeparator)
                                Dim lIndex As Integer
                                ' Each thickness checked on its own.
                                For lIndex = 0 To arrMaterialData.Length - 1
                                    ' Comma-to-dot conversion before Val: 0,4 becomes 0.4.
                                    Dim lValue As Double = Val(arrMaterialData(lIndex).Replace(",", "."))
                                    'Aggiunge le dimensioni maggiori di 0
                                    If lValue > 0 Then
                                        ' Positive values are added as dotted text.
                                        cComboS.Items.Add(arrMaterialData(lIndex).Replace(",", ".").Trim)
                                    End If
                                Next
                                ' Set once the [SB] line is read.
                                bRet = True
                            Else

                            End If
                        Else

                        End If
                    End If
                Loop While (strMaterialData IsNot Nothing)
                ' Closed after the scan.
                cMaterialFile.Close()
            Catch ex As Exception
                ' Any exception gives False.
                bRet = False
            End Try
        Else

        End If

        ' False when the file is missing, has no [SB] section, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Sub populateCustomNames(ByVal cPanel As Pannello)
        '/////////////////////////////////////////////////////////////////////////////
        'Popola i titoli dei dati ausiliari del pannello. 
        '/////////////////////////////////////////////////////////////////////////////
        Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Customs can be appended.
        If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
        ' Custom titles are shared by every material, stored in the Customs folder.
        Dim strCustomDataFolder As String = strMibemexPanelFolder + "Customs\"
        ' One title per line in Titles.dat.
        Dim strCustomDataFile As String = strCustomDataFolder + "Titles.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strCustomDataFile) Then
            'File dei titoli
            Try
                ' Nothing is changed when the file is missing; CustomData keeps its current array.
                Dim cCustomDataFile As New StreamReader(strCustomDataFile, System.Text.Encoding.Default)
                Dim strCustomData As String
                ' Next free slot in the array; inferred as Integer from the literal 0.
                Dim lIndex = 0
                ' arrCustomData(25) declares 26 slots, indices 0 to 25. A 27th title line throws
                ' an index error that the empty Catch absorbs, so CustomData is not replaced.
                Dim arrCustomData(25) As tCustomData
                Do
                    ' ReadLine returns Nothing at end of file, ending the loop.
                    strCustomData = cCustomDataFile.ReadLine
                    If (strCustomData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strCustomData.StartsWith("#") = False Then
                            ' Every line not starting with # becomes a title in file order, blank
                            ' lines included.
                            arrCustomData(lIndex).strTitle = strCustomData.Trim
                            ' Values start as the placeholder _ in this Pannello overload only;
                            ' the Generic and Curved overloads leave strValue unset.
                            arrCustomData(lIndex).strValue = "_"
                            ' Slots are filled from index 0 upward.
                            lIndex = lIndex + 1
                        End If
                    End If
                Loop While (strCustomData IsNot Nothing)
                ' The whole 26-slot array is assigned, so slots past the last title keep default
                ' values; SaveConfiguration later writes all of them.
                cPanel.CustomData = arrCustomData
                ' Closed after the assignment, on the normal path only.
                cCustomDataFile.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////////////
    Public Sub populateCustomNames(ByVal cPanel As Generic)
        '/////////////////////////////////////////////////////////////////////////////
        'Popola i titoli dei dati ausiliari del pannello. 
        '/////////////////////////////////////////////////////////////////////////////
        Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Customs can be appended.
        If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
        ' Same shared Customs folder as the Pannello overload.
        Dim strCustomDataFolder As String = strMibemexPanelFolder + "Customs\"
        ' Same Titles.dat file.
        Dim strCustomDataFile As String = strCustomDataFolder + "Titles.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strCustomDataFile) Then
            'File dei titoli
            Try
                ' Nothing changes when the file is missing.
                Dim cCustomDataFile As New StreamReader(strCustomDataFile, System.Text.Encoding.Default)
                Dim strCustomData As String
                ' Next free slot.
                Dim lIndex = 0
                ' Same 26-slot limit; extra titles end in the empty Catch with CustomData
                ' unchanged.
                Dim arrCustomData(25) As tCustomData
                Do
                    ' Nothing at end of file ends the loop.
                    strCustomData = cCustomDataFile.ReadLine
                    If (strCustomData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strCustomData.StartsWith("#") = False Then
                            ' Only titles are set here; values keep their defaults.
                            arrCustomData(lIndex).strTitle = strCustomData.Trim
                            ' Slots filled from index 0.
                            lIndex = lIndex + 1
                        End If
                    End If
                Loop While (strCustomData IsNot Nothing)
                ' Replaces the generic object's custom array with all 26 slots.
                cPanel.CustomData = arrCustomData
                ' Closed on the normal path.
                cCustomDataFile.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////////////
    Public Sub populateCustomNames(ByVal cPanel As Curved)
        '/////////////////////////////////////////////////////////////////////////////
        'Popola i titoli dei dati ausiliari del pannello. 
        '/////////////////////////////////////////////////////////////////////////////
        Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Customs can be appended.
        If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
        ' Same shared Customs folder.
        Dim strCustomDataFolder As String = strMibemexPanelFolder + "Customs\"
        ' Same Titles.dat file.
        Dim strCustomDataFile As String = strCustomDataFolder + "Titles.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strCustomDataFile) Then
            'File dei titoli
            Try
                ' Nothing changes when the file is missing.
                Dim cCustomDataFile As New StreamReader(strCustomDataFile, System.Text.Encoding.Default)
                Dim strCustomData As String
                ' Next free slot.
                Dim lIndex = 0
                ' Same 26-slot limit.
                Dim arrCustomData(25) As tCustomData
                Do
                    ' Nothing at end of file ends the loop.
                    strCustomData = cCustomDataFile.ReadLine
                    If (strCustomData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strCustomData.StartsWith("#") = False Then
                            ' Titles only; values keep their defaults.
                            arrCustomData(lIndex).strTitle = strCustomData.Trim
                            ' Slots filled from index 0.
                            lIndex = lIndex + 1
                        End If
                    End If
                Loop While (strCustomData IsNot Nothing)
                ' Replaces the curved object's custom array with all 26 slots.
                cPanel.CustomData = arrCustomData
                ' Closed on the normal path.
                cCustomDataFile.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////////////
    Public Sub populateComboPositionNames(ByVal cCombo As ComboBox)
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle posizioni di taglio 
        '/////////////////////////////////////////////////////////////////////////////
        cCombo.Items.Clear()
        ' An empty first entry is always present, even when the file is missing.
        cCombo.Items.Add("")

        ' Data folder root; PositionNames.dat sits directly in it, not in a subfolder.
        Dim strPanelFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so the file name can be appended.
        If strPanelFolder.EndsWith("\") = False Then strPanelFolder = strPanelFolder + "\"
        ' One position name per line.
        Dim strDataFileName As String = strPanelFolder & "PositionNames.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strDataFileName) Then
            'File delle posizioni
            Try
                ' Read with the system default encoding, like the other text files here.
                Dim cDataFile As New StreamReader(strDataFileName, System.Text.Encoding.Default)
                Dim strData As String
                ' Reads to end of file.
                Do
                    ' Nothing at end of file ends the loop.
                    strData = cDataFile.ReadLine
                    If (strData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strData.StartsWith("#") = False Then
                            ' Lines are added untrimmed, blank ones included, unlike the category,
                            ' department and treatment lists, which trim.
                            cCombo.Items.Add(strData)
                        End If
                    End If
                Loop While (strData IsNot Nothing)
                ' Closed on the normal path; errors are absorbed and keep whatever was added.
                cDataFile.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////////////
    Public Function SaveConfiguration(ByVal strConfigName As String, ByVal cPanel As Pannello) As Long
        '/////////////////////////////////////////////////////////////////////////////
        'Salva la configurazione. 
        'Restituisce l'ID della configurazione.
        ' Il valore 0 indica che non è avvenuto il salvataggio.
        '/////////////////////////////////////////////////////////////////////////////
        Dim lID As Long = CLng(DateTime.Now.Ticks / 60)
        ' lID, computed just above from the current tick count (100-nanosecond units) divided by
        ' 60 and rounded by CLng, is returned on success; for example 6000 ticks give 100. Any
        ' exception returns 0.
        Try
            'Percorsi dei dati della configuratore
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so the Configurations subfolder can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema file for the configuration store.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data file for the configuration store.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza del file dello schema
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) = False Then
                'Non esiste quindi lo crea
                'Crea la struttura del file
                Dim ds As New DataSet
                ' When no schema exists one is built: a DataSet named Configurations with Panels,
                ' Covers and Borders tables. Columns are added without a type, so they hold
                ' strings.
                ds.DataSetName = "Configurations"
                'Crea la tabella dei pannelli
                ds.Tables.Add("Panels")
                ' ID links a Panels row to its Covers and Borders rows; it is the value every
                ' lookup below compares.
                ds.Tables("Panels").Columns.Add("ID")
                ' Display name, the only column RenameConfiguration changes.
                ds.Tables("Panels").Columns.Add("Name")
                ' Material file name as listed in the materials combo.
                ds.Tables("Panels").Columns.Add("Material")
                ds.Tables("Panels").Columns.Add("MaterialType")
                ' Category subfolder; empty means the kind folder itself.
                ds.Tables("Panels").Columns.Add("MaterialCategory")
                ' Panel thickness.
                ds.Tables("Panels").Columns.Add("S")
                ' Auto-code expressions are stored with < and > turned into [ and ].
                ds.Tables("Panels").Columns.Add("CodeExpression")
                ds.Tables("Panels").Columns.Add("DescrExpression")
                ' Grain code as read from [GrainDirection].
                ds.Tables("Panels").Columns.Add("GrainDirection")
                ' Density from [DM], stored under the name MassDensity.
                ds.Tables("Panels").Columns.Add("MassDensity")
                ds.Tables("Panels").Columns.Add("UnitOfMeasure")
                ds.Tables("Panels").Columns.Add("UnitPrice")
                ds.Tables("Panels").Columns.Add("Discard")
                ds.Tables("Panels").Columns.Add("Texture")
                ds.Tables("Panels").Columns.Add("Transparency")
                ' Overdimension option codes for H, L and S.
                ds.Tables("Panels").Columns.Add("OverdimOptH")
                ds.Tables("Panels").Columns.Add("OverdimOptL")
                ds.Tables("Panels").Columns.Add("OverdimOptS")
                ' Overdimension values, kept as text.
                ds.Tables("Panels").Columns.Add("OverDimH")
                ds.Tables("Panels").Columns.Add("OverDimL")
                ds.Tables("Panels").Columns.Add("OverDimS")
                ' CustomData and CustomValues each hold a ';'-joined list, built below.
                ds.Tables("Panels").Columns.Add("CustomData")
                ds.Tables("Panels").Columns.Add("CustomValues")
                'Crea la tabella dei rivestimenti
                ds.Tables.Add("Covers")
                ' Same ID as the owning Panels row.
                ds.Tables("Covers").Columns.Add("ID")
                ' CoverID is the cover's slot, 0 or 1.
                ds.Tables("Covers").Columns.Add("CoverID")
                ds.Tables("Covers").Columns.Add("Material")
                ds.Tables("Covers").Columns.Add("MaterialType")
                ds.Tables("Covers").Columns.Add("MaterialCategory")
                ds.Tables("Covers").Columns.Add("S")
                ' Cover flag, written as the object's Boolean and read back with CBool.
                ds.Tables("Covers").Columns.Add("IsInAddiction")
                ds.Tables("Covers").Columns.Add("UnitOfMeasure")
                ds.Tables("Covers").Columns.Add("UnitPrice")
                ds.Tables("Covers").Columns.Add("Discard")
                ds.Tables("Covers").Columns.Add("Texture")
                ds.Tables("Covers").Columns.Add("Transparency")
                ds.Tables("Covers").Columns.Add("OverdimOptH")
                ds.Tables("Covers").Columns.Add("OverdimOptL")
                ds.Tables("Covers").Columns.Add("OverdimOptS")
                ds.Tables("Covers").Columns.Add("OverDimH")
                ds.Tables("Covers").Columns.Add("OverDimL")
                ds.Tables("Covers").Columns.Add("OverDimS")
                'Crea la tabella dei bordi
                ds.Tables.Add("Borders")
                ' Same ID as the owning Panels row.
                ds.Tables("Borders").Columns.Add("ID")
                ' One-based border slot, placed at index BorderID - 1 by ApplyConfiguration.
                ds.Tables("Borders").Columns.Add("BorderID")
                ds.Tables("Borders").Columns.Add("Material")
                ds.Tables("Borders").Columns.Add("MaterialType")
                ds.Tables("Borders").Columns.Add("MaterialCategory")
                ' Border order value, read back with CInt.
                ds.Tables("Borders").Columns.Add("Order")
                ds.Tables("Borders").Columns.Add("S")
                ds.Tables("Borders").Columns.Add("IsInAddiction")
                ds.Tables("Borders").Columns.Add("UnitOfMeasure")
                ds.Tables("Borders").Columns.Add("UnitPrice")
                ds.Tables("Borders").Columns.Add("Discard")
                ds.Tables("Borders").Columns.Add("Texture")
                ds.Tables("Borders").Columns.Add("Transparency")
                ds.Tables("Borders").Columns.Add("OverdimOptH")
                ds.Tables("Borders").Columns.Add("OverdimOptL")
                ds.Tables("Borders").Columns.Add("OverdimOptS")
                ds.Tables("Borders").Columns.Add("OverDimH")
                ds.Tables("Borders").Columns.Add("OverDimL")
                ds.Tables("Borders").Columns.Add("OverDimS")
                'Salva lo schema xml
                ds.WriteXmlSchema(strDataFileNameXSD)
            Else
            End If
            'Verifica la presenza dei file
            Dim dsData As New DataSet
            ' The data file is optional: on the first save only the schema is loaded below, giving
            ' empty tables.
            If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                'Carica i dati nel dataset
                dsData.ReadXml(strDataFileNameXML)
            End If
            'Carica lo schema xml
            dsData.ReadXmlSchema(strDataFileNameXSD)
            'Aggiorna la struttura
            If dsData.Tables("Panels").Columns.Contains("MaterialCategory") = False Then dsData.Tables("Panels").Columns.Add("MaterialCategory")
            ' A schema file without a MaterialCategory column gets one added in memory for all
            ' three tables, so the row writes below do not fail; the .xsd on disk is not rewritten
            ' here.
            If dsData.Tables("Covers").Columns.Contains("MaterialCategory") = False Then dsData.Tables("Covers").Columns.Add("MaterialCategory")
            ' Same in-memory column for Borders.
            If dsData.Tables("Borders").Columns.Contains("MaterialCategory") = False Then dsData.Tables("Borders").Columns.Add("MaterialCategory")

            'Salva la configurazione
            Dim rData As DataRow
            ' New panel row filled from cPanel and added to Panels below.
            rData = dsData.Tables("Panels").NewRow
            'Scrive i dati del pannello
            rData("ID") = lID
            ' The name given by the caller; duplicates are allowed because only ID identifies a
            ' row.
            rData("Name") = strConfigName
            ' Material file name of the panel.
            rData("Material") = cPanel.Materiale
            rData("MaterialType") = cPanel.MaterialType
            rData("MaterialCategory") = cPanel.MaterialCategory
            ' Thickness S of the panel.
            rData("S") = cPanel.S
            ' < and > are stored as [ and ], and ApplyConfiguration turns [ and ] back, so <H>x<L>
            ' is saved as [H]x[L] and restored as <H>x<L>.
            Dim strCodeExpression As String = cPanel.CodeExpression.Replace("<", "[")
            strCodeExpression = strCodeExpression.Replace(">", "]")
            rData("CodeExpression") = strCodeExpression
            ' The description expression gets the same bracket mapping.
            Dim strDescrExpression As String = cPanel.DescrExpression.Replace("<", "[")
            strDescrExpression = strDescrExpression.Replace(">", "]")
            rData("DescrExpression") = strDescrExpression
            ' Grain code.
            rData("GrainDirection") = cPanel.GrainDirection
            ' Density goes to the MassDensity column.
            rData("MassDensity") = cPanel.Density
            rData("UnitOfMeasure") = cPanel.UnitOfMeasure
            rData("UnitPrice") = cPanel.UnitPrice
            rData("Discard") = cPanel.Discard
            ' Texture file name.
            rData("Texture") = cPanel.Texture
            rData("Transparency") = cPanel.Transparency
            ' Overdimension options and values for H, L, S.
            rData("OverdimOptH") = cPanel.OverdimOptionH
            rData("OverdimOptL") = cPanel.OverdimOptionL
            rData("OverdimOptS") = cPanel.OverdimOptionS
            rData("OverDimH") = cPanel.OverdimValueH
            rData("OverDimL") = cPanel.OverdimValueL
            rData("OverDimS") = cPanel.OverdimValueS
            'i dati ausiliari
            Dim strCustomData As String = ""
            Dim strCustomValue As String = ""
            ' Each title and each value is followed by ';': two titles A and B with values 1 and 2
            ' are stored as A;B; and 1;2;. All slots are joined, including unused ones from the
            ' 26-slot array.
            For i = 0 To cPanel.CustomData.Length - 1
                strCustomData = strCustomData + cPanel.CustomData(i).strTitle & ";"
                strCustomValue = strCustomValue + cPanel.CustomData(i).strValue & ";"
            Next
            ' Joined titles.
            rData("CustomData") = strCustomData
            ' Joined values.
            rData("CustomValues") = strCustomValue
            ' The panel row is added before the child rows; all rows reach the file only through
            ' the single WriteXml below.
            dsData.Tables("Panels").Rows.Add(rData)

            'Scrive i rivestimenti
            For i = 0 To 1
                ' Only active covers of the two slots 0 and 1 get a row; CoverID records the slot
                ' so ApplyConfiguration can put the cover back in place.
                If cPanel.Cover(i).IsActive = True Then
                    ' New Covers row sharing lID.
                    rData = dsData.Tables("Covers").NewRow
                    'Scrive i dati del rivestimento
                    rData("ID") = lID
                    ' Slot index, 0 or 1.
                    rData("CoverID") = i
                    rData("Material") = cPanel.Cover(i).Materiale
                    rData("MaterialType") = cPanel.Cover(i).MaterialType
                    rData("MaterialCategory") = cPanel.Cover(i).MaterialCategory
                    ' Cover thickness goes to the S column.
                    rData("S") = cPanel.Cover(i).Thickness
                    ' Boolean flag stored as text.
                    rData("IsInAddiction") = cPanel.Cover(i).IsInAddiction
                    rData("UnitOfMeasure") = cPanel.Cover(i).UnitOfMeasure
                    rData("UnitPrice") = cPanel.Cover(i).UnitPrice
                    rData("Discard") = cPanel.Cover(i).Discard
                    rData("Texture") = cPanel.Cover(i).Texture
                    rData("Transparency") = cPanel.Cover(i).Transparency
                    rData("OverdimOptH") = cPanel.Cover(i).OverdimOptionH
                    rData("OverdimOptL") = cPanel.Cover(i).OverdimOptionL
                    rData("OverdimOptS") = cPanel.Cover(i).OverdimOptionS
                    rData("OverDimH") = cPanel.Cover(i).OverdimValueH
                    rData("OverDimL") = cPanel.Cover(i).OverdimValueL
                    rData("OverDimS") = cPanel.Cover(i).OverdimValueS
                    ' Added to Covers.
                    dsData.Tables("Covers").Rows.Add(rData)
                Else
                End If
            Next

            'Scrive i bordi
            For i = 0 To cPanel.Borders.Length - 2
                ' The loop runs to Borders.Length - 2, so the last element of Borders is never
                ' written. BorderID comes from each border's own property here, while
                ' UpdateConfiguration writes i + 1 and ApplyConfiguration places a border at
                ' BorderID - 1.
                If cPanel.Borders(i).IsActive = True Then
                    ' New Borders row sharing lID.
                    rData = dsData.Tables("Borders").NewRow
                    'Scrive i dati del bordo
                    rData("ID") = lID
                    ' The border's own BorderID.
                    rData("BorderID") = cPanel.Borders(i).BorderID
                    rData("Material") = cPanel.Borders(i).Materiale
                    rData("MaterialType") = cPanel.Borders(i).MaterialType
                    rData("MaterialCategory") = cPanel.Borders(i).MaterialCategory
                    ' Border thickness goes to the S column.
                    rData("S") = cPanel.Borders(i).Thickness
                    rData("IsInAddiction") = cPanel.Borders(i).IsInAddiction
                    ' Order value.
                    rData("Order") = cPanel.Borders(i).Order
                    rData("UnitOfMeasure") = cPanel.Borders(i).UnitOfMeasure
                    rData("UnitPrice") = cPanel.Borders(i).UnitPrice
                    rData("Discard") = cPanel.Borders(i).Discard
                    rData("Texture") = cPanel.Borders(i).Texture
                    rData("Transparency") = cPanel.Borders(i).Transparency
                    rData("OverdimOptH") = cPanel.Borders(i).OverdimOptionH
                    rData("OverdimOptL") = cPanel.Borders(i).OverdimOptionL
                    rData("OverdimOptS") = cPanel.Borders(i).OverdimOptionS
                    rData("OverDimH") = cPanel.Borders(i).OverdimValueH
                    rData("OverDimL") = cPanel.Borders(i).OverdimValueL
                    rData("OverDimS") = cPanel.Borders(i).OverdimValueS
                    ' Added to Borders.
                    dsData.Tables("Borders").Rows.Add(rData)
                End If
            Next
            'Salva la configurazione
            dsData.WriteXml(strDataFileNameXML)
            'Esito positivo
            Return lID
        Catch ex As Exception
            ' Any failure returns 0, which callers can tell apart from a saved ID.
            Return 0
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function RenameConfiguration(ByVal strConfigNewName As String, ByVal lID As Long) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Rinomina una configurazione.
        ' Restituisce .t. se non ci sono problemi.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Assigning the function name sets the default result, False, returned whenever the
            ' code falls through: missing files, no matching ID, or an exception.
            RenameConfiguration = False
            ' Data folder root of the configuration store.
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all saved configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Scorre le configurazioni
                    For i = 0 To dsConfig.Tables("Panels").Rows.Count - 1
                        ' Only the first row whose ID equals lID is renamed; the stored value and
                        ' the Long are compared by late-bound =.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Modifica il nome
                            rData("Name") = strConfigNewName
                            'Salva la configurazione
                            dsConfig.WriteXml(strDataFileNameXML)
                            'Esito positivo
                            Return True
                        Else
                            'Nulla
                        End If
                    Next
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetConfigurationName(ByVal lID As Long) As String
        '/////////////////////////////////////////////////////////////////////////////
        'Restituisce il nome di una configurazione.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Default result: empty string when files are missing or the ID is not found.
            GetConfigurationName = ""
            ' Data folder root.
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Scorre le configurazioni
                    For i = 0 To dsConfig.Tables("Panels").Rows.Count - 1
                        ' Scans Panels for the first row with the requested ID and returns its
                        ' Name.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Restituisce il nome
                            Return CStr(rData("Name"))
                        Else
                            'Nulla
                        End If
                    Next
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
            ' Any exception, including a DBNull Name failing CStr, gives an empty string.
            Return ""
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function DeleteConfiguration(ByVal lID As Long) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Rimuove la configurazione indicata.
        ' Restituisce .t. se non ci sono problemi.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Default result False for missing files, an unknown ID, or an exception.
            DeleteConfiguration = False
            ' Data folder root.
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Esito negativo
                    Dim bOK As Boolean = False
                    'Scorre le configurazioni
                    For i = dsConfig.Tables("Panels").Rows.Count - 1 To 0 Step -1
                        ' Rows are visited from the end so the indices still to be visited stay
                        ' valid if Delete removes a row from the collection; only the first
                        ' matching panel row is deleted.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Cancella il dato
                            rData.Delete()
                            ' Records that the panel row was found, which gates the child
                            ' deletions and the save.
                            bOK = True
                            ' Stops after the first match.
                            Exit For
                        Else
                            'Nulla
                        End If
                    Next
                    'Verifica se continuare
                    If bOK = True Then
                        'Cancella i rivestimenti
                        For i = dsConfig.Tables("Covers").Rows.Count - 1 To 0 Step -1
                            ' Cover and border rows with the same ID are removed only when the
                            ' panel row was found, so an unknown ID leaves the file untouched and
                            ' returns False.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Covers").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Cancella il dato
                                rData.Delete()
                            Else
                                'Nulla
                            End If
                        Next
                        'Cancella i bordi
                        For i = dsConfig.Tables("Borders").Rows.Count - 1 To 0 Step -1
                            ' Every border row with the ID is removed, again walking from the end.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Borders").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Cancella il dato
                                rData.Delete()
                            Else
                                'Nulla
                            End If
                        Next
                    Else
                        'Non continua
                    End If

                    ' The file is rewritten only when something was deleted.
                    If bOK = True Then
                        'Salva la configurazione
                        dsConfig.WriteXml(strDataFileNameXML)
                    Else
                        'Non salva
                    End If
                    'Esito
                    Return bOK
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function UpdateConfiguration(ByVal lID As Long, ByVal cPanel As Pannello) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Aggiorna le informazioni della configurazione. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Default result False for missing files, an unknown ID, or an exception.
            UpdateConfiguration = False

            'Percorsi dei dati della configuratore
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist; unlike SaveConfiguration, nothing is created here.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Aggiorna la struttura
                    If dsConfig.Tables("Panels").Columns.Contains("MaterialCategory") = False Then dsConfig.Tables("Panels").Columns.Add("MaterialCategory")
                    ' MaterialCategory is added in memory when the schema lacks it, as in
                    ' SaveConfiguration.
                    If dsConfig.Tables("Covers").Columns.Contains("MaterialCategory") = False Then dsConfig.Tables("Covers").Columns.Add("MaterialCategory")
                    ' Same for Borders.
                    If dsConfig.Tables("Borders").Columns.Contains("MaterialCategory") = False Then dsConfig.Tables("Borders").Columns.Add("MaterialCategory")

                    'Scorre le configurazioni
                    Dim bModified As Boolean = False
                    ' Name and ID stay as saved; every other panel column is overwritten from
                    ' cPanel.
                    For i = 0 To dsConfig.Tables("Panels").Rows.Count - 1
                        ' Current panel row.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Aggiorna il dato
                            rData("Material") = cPanel.Materiale
                            ' Material type of the panel.
                            rData("MaterialType") = cPanel.MaterialType
                            ' Category subfolder of the panel.
                            rData("MaterialCategory") = cPanel.MaterialCategory
                            ' Thickness S.
                            rData("S") = cPanel.S
                            ' Same < to [ and > to ] mapping as SaveConfiguration.
                            Dim strCodeExpression As String = cPanel.CodeExpression.Replace("<", "[")
                            strCodeExpression = strCodeExpression.Replace(">", "]")
                            rData("CodeExpression") = strCodeExpression
                            ' Same mapping for the description expression.
                            Dim strDescrExpression As String = cPanel.DescrExpression.Replace("<", "[")
                            strDescrExpression = strDescrExpression.Replace(">", "]")
                            rData("DescrExpression") = strDescrExpression
                            ' Grain code.
                            rData("GrainDirection") = cPanel.GrainDirection
                            ' Density goes to MassDensity.
                            rData("MassDensity") = cPanel.Density
                            rData("UnitOfMeasure") = cPanel.UnitOfMeasure
                            rData("UnitPrice") = cPanel.UnitPrice
                            rData("Discard") = cPanel.Discard
                            ' Texture file name.
                            rData("Texture") = cPanel.Texture
                            rData("Transparency") = cPanel.Transparency
                            ' Overdimension options and values.
                            rData("OverdimOptH") = cPanel.OverdimOptionH
                            rData("OverdimOptL") = cPanel.OverdimOptionL
                            rData("OverdimOptS") = cPanel.OverdimOptionS
                            rData("OverDimH") = cPanel.OverdimValueH
                            rData("OverDimL") = cPanel.OverdimValueL
                            rData("OverDimS") = cPanel.OverdimValueS
                            'i dati ausiliari
                            Dim strCustomData As String = ""
                            Dim strCustomValue As String = ""
                            ' Custom titles and values are rejoined with a ';' after each entry.
                            For a = 0 To cPanel.CustomData.Length - 1
                                strCustomData = strCustomData + cPanel.CustomData(a).strTitle & ";"
                                strCustomValue = strCustomValue + cPanel.CustomData(a).strValue & ";"
                            Next
                            ' Joined titles.
                            rData("CustomData") = strCustomData
                            ' Joined values.
                            rData("CustomValues") = strCustomValue
                            ' Marks the match; covers, borders and the save all depend on it.
                            bModified = True
                            ' Only the first row with the ID is updated.
                            Exit For
                        Else
                            'Nulla
                        End If
                    Next

                    'Verifica il nuovo dato
                    If bModified = True Then
                        'Cancella i rivestimenti
                        For i = dsConfig.Tables("Covers").Rows.Count - 1 To 0 Step -1
                            ' Child rows are replaced rather than matched: every cover row for
                            ' this ID is deleted, walking from the end, then one row is added per
                            ' active cover slot.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Covers").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Cancella il dato
                                rData.Delete()
                            Else
                                'Nulla
                            End If
                        Next

                        'Scrive i rivestimenti
                        For i = 0 To 1
                            ' Only active slots 0 and 1 are rewritten, with CoverID as the slot.
                            If cPanel.Cover(i).IsActive = True Then
                                'Salva il nuovo rivestimento
                                Dim rData As DataRow
                                ' New Covers row sharing lID.
                                rData = dsConfig.Tables("Covers").NewRow
                                'Scrive i dati del rivestimento
                                rData("ID") = lID
                                ' Slot index, 0 or 1.
                                rData("CoverID") = i
                                rData("Material") = cPanel.Cover(i).Materiale
                                rData("MaterialType") = cPanel.Cover(i).MaterialType
                                rData("MaterialCategory") = cPanel.Cover(i).MaterialCategory
                                ' Cover thickness goes to the S column.
                                rData("S") = cPanel.Cover(i).Thickness
                                rData("IsInAddiction") = cPanel.Cover(i).IsInAddiction
                                rData("UnitOfMeasure") = cPanel.Cover(i).UnitOfMeasure
                                rData("UnitPrice") = cPanel.Cover(i).UnitPrice
                                rData("Discard") = cPanel.Cover(i).Discard
                                rData("Texture") = cPanel.Cover(i).Texture
                                rData("Transparency") = cPanel.Cover(i).Transparency
                                rData("OverdimOptH") = cPanel.Cover(i).OverdimOptionH
                                rData("OverdimOptL") = cPanel.Cover(i).OverdimOptionL
                                rData("OverdimOptS") = cPanel.Cover(i).OverdimOptionS
                                rData("OverDimH") = cPanel.Cover(i).OverdimValueH
                                rData("OverDimL") = cPanel.Cover(i).OverdimValueL
                                rData("OverDimS") = cPanel.Cover(i).OverdimValueS
                                ' Added to Covers.
                                dsConfig.Tables("Covers").Rows.Add(rData)
                            Else
                            End If
                        Next
                    Else
                        'Nulla
                    End If

                    'Verifica il nuovo dato
                    If bModified = True Then
                        'Cancella i bordi
                        For i = dsConfig.Tables("Borders").Rows.Count - 1 To 0 Step -1
                            ' Every border row for this ID is deleted before the active borders
                            ' are written again.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Borders").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Cancella il dato
                                rData.Delete()
                            Else
                                'Nulla
                            End If
                        Next

                        'Scrive i bordi
                        For i = 0 To cPanel.Borders.Length - 2
                            ' Borders are rewritten with BorderID = i + 1, the one-based numbering
                            ' ApplyConfiguration expects when it subtracts 1; the last element of
                            ' Borders is again skipped.
                            If cPanel.Borders(i).IsActive = True Then
                                'Salva il nuovo bordo
                                Dim rData As DataRow
                                ' New Borders row sharing lID.
                                rData = dsConfig.Tables("Borders").NewRow
                                'Scrive i dati del bordo
                                rData("ID") = lID
                                ' One-based slot number.
                                rData("BorderID") = i + 1
                                rData("Material") = cPanel.Borders(i).Materiale
                                rData("MaterialType") = cPanel.Borders(i).MaterialType
                                rData("MaterialCategory") = cPanel.Borders(i).MaterialCategory
                                ' Border thickness goes to the S column.
                                rData("S") = cPanel.Borders(i).Thickness
                                rData("IsInAddiction") = cPanel.Borders(i).IsInAddiction
                                ' Order value.
                                rData("Order") = cPanel.Borders(i).Order
                                rData("UnitOfMeasure") = cPanel.Borders(i).UnitOfMeasure
                                rData("UnitPrice") = cPanel.Borders(i).UnitPrice
                                rData("Discard") = cPanel.Borders(i).Discard
                                rData("Texture") = cPanel.Borders(i).Texture
                                rData("Transparency") = cPanel.Borders(i).Transparency
                                rData("OverdimOptH") = cPanel.Borders(i).OverdimOptionH
                                rData("OverdimOptL") = cPanel.Borders(i).OverdimOptionL
                                rData("OverdimOptS") = cPanel.Borders(i).OverdimOptionS
                                rData("OverDimH") = cPanel.Borders(i).OverdimValueH
                                rData("OverDimL") = cPanel.Borders(i).OverdimValueL
                                rData("OverDimS") = cPanel.Borders(i).OverdimValueS
                                ' Added to Borders; the deleted and added rows reach disk together
                                ' in the WriteXml below.
                                dsConfig.Tables("Borders").Rows.Add(rData)
                            Else
                            End If
                        Next
                    Else
                        'Nulla
                    End If

                    'Verifica il nuovo dato
                    If bModified = True Then
                        'Salva la configurazione
                        dsConfig.WriteXml(strDataFileNameXML)
                        'Esito positivo
                        Return True
                    Else
                        'Non salva
                    End If
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
            'Nulla
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function ApplyConfiguration(ByVal lID As Long, ByVal cPanel As Pannello) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Applica una configurazione al pannello. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Default result False for missing files, an unknown ID, or an exception.
            ApplyConfiguration = False
            'Percorsi dei dati della configuratore
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Verifica l'applicazione del pannello
                    Dim blnPanel As Boolean = (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Panel", CStr(1))) <> 0)
                    ' GrainDirection is honoured only inside the panel block, so it has no effect
                    ' when Panel is off.
                    Dim blnGrainDirection As Boolean = (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "GrainDirection", CStr(1))) <> 0)
                    'Configurazione non ancora trovata
                    Dim blnFounded As Boolean = False
                    'Scorre le configurazioni e carica il pannello.
                    For i = 0 To dsConfig.Tables("Panels").Rows.Count - 1
                        ' Current panel row.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Dichiara la configurazione richiesta come trovata
                            blnFounded = True
                            ' With Panel off the row is still marked found, so covers and borders
                            ' can be applied alone and IDConfiguration is still set at the end.
                            If blnPanel = True Then
                                'Aggiorna il dato
                                cPanel.Materiale = CStr(rData("Material"))
                                ' Material type restored as text.
                                cPanel.MaterialType = CStr(rData("MaterialType"))
                                ' CDbl and CInt throw on DBNull or non-numeric text; such an
                                ' exception reaches the outer Catch and the method returns False
                                ' with the panel partly updated.
                                cPanel.S = CDbl(rData("S"))
                                Dim strCodeExpression As String = CStr(rData("CodeExpression"))
                                ' Reverses the mapping made when saving: [ back to <.
                                strCodeExpression = strCodeExpression.Replace("[", "<")
                                ' ] back to >.
                                strCodeExpression = strCodeExpression.Replace("]", ">")
                                ' Restored code expression.
                                cPanel.CodeExpression = strCodeExpression
                                Dim strDescrExpression As String = CStr(rData("DescrExpression"))
                                ' Same reversal for the description expression.
                                strDescrExpression = strDescrExpression.Replace("[", "<")
                                strDescrExpression = strDescrExpression.Replace("]", ">")
                                ' Restored description expression.
                                cPanel.DescrExpression = strDescrExpression
                                If blnGrainDirection = True Then
                                    ' Grain code, applied only when its switch is on.
                                    cPanel.GrainDirection = CInt(rData("GrainDirection"))
                                Else
                                End If

                                ' Density from MassDensity.
                                cPanel.Density = CDbl(rData("MassDensity"))
                                cPanel.UnitOfMeasure = CInt(rData("UnitOfMeasure"))
                                cPanel.UnitPrice = CDbl(rData("UnitPrice"))
                                cPanel.Discard = CDbl(rData("Discard"))
                                ' Texture file name.
                                cPanel.Texture = CStr(rData("Texture"))
                                ' Transparency as Integer.
                                cPanel.Transparency = CInt(rData("Transparency"))
                                ' Overdimension options and values.
                                cPanel.OverdimOptionH = CInt(rData("OverdimOptH"))
                                cPanel.OverdimOptionL = CInt(rData("OverdimOptL"))
                                cPanel.OverdimOptionS = CInt(rData("OverdimOptS"))
                                cPanel.OverdimValueH = CStr(rData("OverDimH"))
                                cPanel.OverdimValueL = CStr(rData("OverDimL"))
                                cPanel.OverdimValueS = CStr(rData("OverDimS"))
                                'i dati ausiliari
                                Dim strCustomData As String = ""
                                Dim strCustomValue As String = ""
                                ' Joined titles as saved.
                                strCustomData = CStr(rData("CustomData"))
                                ' Joined values as saved.
                                strCustomValue = CStr(rData("CustomValues"))
                                'Crea l'array dei dati ausiliari
                                Dim sep As Char() = ";".ToCharArray()
                                ' For 26 saved titles the text has 26 separators and splits into
                                ' 27 pieces, so the loop below copies indices 0 to 24.
                                Dim arrCustomData() As String = strCustomData.Split(sep)
                                ' Values are split the same way and read at the same indices.
                                Dim arrCustomValue() As String = strCustomValue.Split(sep)
                                'Popola le variabili custom
                                'Analizza le dimensioni
                                Try
                                    ' The array grows, keeping its contents, only when the saved
                                    ' list has more than CustomData.Length + 3 pieces; it is then
                                    ' resized to upper bound Length - 2. Errors here are absorbed
                                    ' by the local Try, so a mismatch never cancels the rest.
                                    If arrCustomData.Length - 3 > cPanel.CustomData.Length Then ReDim Preserve cPanel.CustomData(arrCustomData.Length - 2)
                                    ' Copies title and value pairs from the front.
                                    For a = 0 To arrCustomData.Length - 3
                                        cPanel.CustomData(a).strTitle = arrCustomData(a)
                                        cPanel.CustomData(a).strValue = arrCustomValue(a)
                                    Next
                                Catch ex As Exception
                                End Try

                                'Recupera il gruppo di classificazione
                                Try
                                    ' Cleared first so a missing column or DBNull, which makes the
                                    ' next line throw, leaves the category empty rather than
                                    ' stale.
                                    cPanel.MaterialCategory = ""
                                    ' Category of the saved panel.
                                    cPanel.MaterialCategory = CStr(rData("MaterialCategory"))
                                Catch ex As Exception
                                End Try
                                ' Records which configuration the panel came from.
                                cPanel.IDConfiguration = lID
                            Else
                            End If

                            ' Only the first row with the ID is applied.
                            Exit For
                        Else
                            'Nulla
                        End If
                    Next

                    'Verifica l'applicazione dei rivestimenti
                    Dim blnCover As Boolean = (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Covers", CStr(1))) <> 0)
                    ' Runs only when the panel row was found and the first cover slot exists. Both
                    ' slots are deactivated before any row is read, so with Covers switched off
                    ' the panel ends with no active covers.
                    If blnFounded = True And cPanel.Cover(0) IsNot Nothing Then
                        'Scorre le configurazioni e carica i rivestimenti.
                        cPanel.Cover(0).IsActive = False
                        ' Second slot deactivated as well.
                        cPanel.Cover(1).IsActive = False
                        ' Slot taken from each row's CoverID.
                        Dim lCoverID As Integer = 0
                        ' Scans every cover row for this ID.
                        For i = 0 To dsConfig.Tables("Covers").Rows.Count - 1
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Covers").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Verifica l'applicazione
                                If blnCover = True Then
                                    ' CoverID read as Integer; values outside 0..1 are ignored.
                                    lCoverID = CInt(rData("CoverID"))
                                    ' Only slots 0 and 1 exist.
                                    If lCoverID >= 0 And lCoverID <= 1 Then
                                        'Aggiorna il dato
                                        cPanel.Cover(lCoverID).IsActive = True
                                        ' Cover fields restored from the row.
                                        cPanel.Cover(lCoverID).Materiale = CStr(rData("Material"))
                                        cPanel.Cover(lCoverID).MaterialType = CStr(rData("MaterialType"))
                                        ' Thickness from the S column.
                                        cPanel.Cover(lCoverID).Thickness = CDbl(rData("S"))
                                        cPanel.Cover(lCoverID).UnitPrice = CDbl(rData("UnitPrice"))
                                        cPanel.Cover(lCoverID).UnitOfMeasure = CInt(rData("UnitOfMeasure"))
                                        ' CBool reads the stored True or False text.
                                        cPanel.Cover(lCoverID).IsInAddiction = CBool(rData("IsInAddiction"))
                                        cPanel.Cover(lCoverID).Discard = CDbl(rData("Discard"))
                                        cPanel.Cover(lCoverID).Texture = CStr(rData("Texture"))
                                        ' Transparency as Integer.
                                        cPanel.Cover(lCoverID).Transparency = CInt(rData("Transparency"))
                                        ' Overdimension options and values.
                                        cPanel.Cover(lCoverID).OverdimOptionH = CInt(rData("OverdimOptH"))
                                        cPanel.Cover(lCoverID).OverdimOptionL = CInt(rData("OverdimOptL"))
                                        cPanel.Cover(lCoverID).OverdimOptionS = CInt(rData("OverdimOptS"))
                                        cPanel.Cover(lCoverID).OverdimValueH = CStr(rData("OverDimH"))
                                        cPanel.Cover(lCoverID).OverdimValueL = CStr(rData("OverDimL"))
                                        cPanel.Cover(lCoverID).OverdimValueS = CStr(rData("OverDimS"))
                                        'Recupera il gruppo di classificazione
                                        Try
                                            ' Cleared first so a missing or null category leaves
                                            ' it empty.
                                            cPanel.Cover(lCoverID).MaterialCategory = ""
                                            ' Cover category.
                                            cPanel.Cover(lCoverID).MaterialCategory = CStr(rData("MaterialCategory"))
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Else
                                End If
                            End If
                        Next
                    End If

                    'Verifica l'applicazione dei bordi
                    Dim blnBorder As Boolean = (Val(GetSetting("JalsarioEng-ApplyConfig", "Setting", "Borders", CStr(1))) <> 0)
                    ' Borders follow the cover pattern: every slot but the last is deactivated,
                    ' then matching rows are placed at BorderID - 1, so BorderID 3 goes to index
                    ' 2; out-of-range IDs are ignored. With Borders switched off all those slots
                    ' stay inactive.
                    If blnFounded = True And cPanel.Borders IsNot Nothing Then
                        'Scorre le configurazioni e carica i bordi.
                        For i = 0 To cPanel.Borders.Length - 2
                            ' Deactivation covers the same slots that SaveConfiguration and
                            ' UpdateConfiguration write.
                            cPanel.Borders(i).IsActive = False
                        Next
                        ' Slot index of the current border row.
                        Dim lCoverID As Integer = 0
                        ' Scans every border row for this ID.
                        For i = 0 To dsConfig.Tables("Borders").Rows.Count - 1
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Borders").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                'Verifica l'applicazione
                                If blnBorder = True Then
                                    ' Converts the one-based BorderID to an array index.
                                    lCoverID = CInt(rData("BorderID")) - 1
                                    ' The last element of Borders is never a target.
                                    If lCoverID >= 0 And lCoverID <= cPanel.Borders.Length - 2 Then
                                        'Aggiorna il dato
                                        cPanel.Borders(lCoverID).IsActive = True
                                        ' Keeps the stored BorderID on the border object.
                                        cPanel.Borders(lCoverID).BorderID = CInt(rData("BorderID"))
                                        ' Border fields restored from the row.
                                        cPanel.Borders(lCoverID).Materiale = CStr(rData("Material"))
                                        cPanel.Borders(lCoverID).MaterialType = CStr(rData("MaterialType"))
                                        ' Thickness from the S column.
                                        cPanel.Borders(lCoverID).Thickness = CDbl(rData("S"))
                                        cPanel.Borders(lCoverID).UnitPrice = CDbl(rData("UnitPrice"))
                                        cPanel.Borders(lCoverID).UnitOfMeasure = CInt(rData("UnitOfMeasure"))
                                        ' CBool reads the stored text.
                                        cPanel.Borders(lCoverID).IsInAddiction = CBool(rData("IsInAddiction"))
                                        cPanel.Borders(lCoverID).Discard = CDbl(rData("Discard"))
                                        cPanel.Borders(lCoverID).Texture = CStr(rData("Texture"))
                                        ' Order as Integer.
                                        cPanel.Borders(lCoverID).Order = CInt(rData("Order"))
                                        ' Transparency as Integer.
                                        cPanel.Borders(lCoverID).Transparency = CInt(rData("Transparency"))
                                        ' Overdimension options and values.
                                        cPanel.Borders(lCoverID).OverdimOptionH = CInt(rData("OverdimOptH"))
                                        cPanel.Borders(lCoverID).OverdimOptionL = CInt(rData("OverdimOptL"))
                                        cPanel.Borders(lCoverID).OverdimOptionS = CInt(rData("OverdimOptS"))
                                        cPanel.Borders(lCoverID).OverdimValueH = CStr(rData("OverDimH"))
                                        cPanel.Borders(lCoverID).OverdimValueL = CStr(rData("OverDimL"))
                                        cPanel.Borders(lCoverID).OverdimValueS = CStr(rData("OverDimS"))
                                        'Recupera il gruppo di classificazione
                                        Try
                                            ' Cleared first so a missing or null category leaves
                                            ' it empty.
                                            cPanel.Borders(lCoverID).MaterialCategory = ""
                                            ' Border category.
                                            cPanel.Borders(lCoverID).MaterialCategory = CStr(rData("MaterialCategory"))
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Else
                                End If
                            End If
                        Next
                    End If

                    ' True when the panel row was found, whichever parts the switches allowed;
                    ' False when no row has this ID. Missing files or an exception give the
                    ' default False.
                    If blnFounded = True Then
                        ' Set again here so IDConfiguration is recorded even when the panel block
                        ' was skipped.
                        cPanel.IDConfiguration = lID
                        Return True
                    Else
                        Return False
                    End If
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function DisplayConfiguration(ByVal lID As Long, ByVal cdlgInfo As dlgConfigInfo) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Visualizza in dialogo le informazioni di un pannello salvato. 
        'Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' Default result False for missing files, an unknown ID, or an exception.
            DisplayConfiguration = False
            ' Data folder root.
            Dim strMibemexPanelFolder As String = GetPanelFolder() 'Cartella dati
            ' Trailing backslash added so Configurations can be appended.
            If strMibemexPanelFolder.EndsWith("\") = False Then strMibemexPanelFolder = strMibemexPanelFolder + "\"
            ' Schema path.
            Dim strDataFileNameXSD As String = strMibemexPanelFolder + "Configurations\Configurations.xsd"
            ' Data path.
            Dim strDataFileNameXML As String = strMibemexPanelFolder + "Configurations\Configurations.xml"
            'Verifica la presenza dei file
            If My.Computer.FileSystem.FileExists(strDataFileNameXSD) Then
                ' Both files must exist.
                If My.Computer.FileSystem.FileExists(strDataFileNameXML) Then
                    'Carica i dati nel dataset
                    Dim dsConfig As New DataSet
                    ' Loads all configurations.
                    dsConfig.ReadXml(strDataFileNameXML)
                    ' Schema applied after the data.
                    dsConfig.ReadXmlSchema(strDataFileNameXSD)
                    'Esito negativo
                    Dim bOK As Boolean = False
                    'Scorre le configurazioni
                    For i = 0 To dsConfig.Tables("Panels").Rows.Count - 1
                        ' Current panel row.
                        Dim rData As DataRow
                        'Legge i dati
                        rData = dsConfig.Tables("Panels").Rows(i)
                        'Verifica l'ID
                        If rData("ID") = lID Then
                            'Imposta il nome
                            cdlgInfo.txtConfigName.Text = CStr(rData("Name"))
                            ' The ID is shown as text.
                            cdlgInfo.txtID.Text = CStr(lID)
                            'Legge il gruppo di classificazione
                            Dim strMaterialCategory As String = ""
                            ' Reading the category may throw when the column is missing or null;
                            ' the Catch leaves it empty.
                            Try
                                ' Category of the saved panel.
                                strMaterialCategory = CStr(rData("MaterialCategory"))
                            Catch ex As Exception
                            End Try
                            ' A blank or missing category is shown as the standard name, the same
                            ' caption populateComboMaterialCategories lists first.
                            If strMaterialCategory = "" Then strMaterialCategory = My.Resources.SN_STANDARD

                            'Imposta le informazioni del pannello
                            With cdlgInfo.GridPanel
                                ' The panel grid must already hold at least 12 rows: rows 0 to 10
                                ' hold fixed fields and row 11 the custom data heading; cell 0
                                ' takes the caption and cell 1 the value.
                                .Rows(0).Cells(0).Value = My.Resources.SN_GROUP
                                ' Category or the standard caption.
                                .Rows(0).Cells(1).Value = strMaterialCategory
                                .Rows(1).Cells(0).Value = My.Resources.SN_MATERIAL
                                ' Raw values from the row are shown as stored.
                                .Rows(1).Cells(1).Value = rData("Material")
                                .Rows(2).Cells(0).Value = My.Resources.SN_MATERIALTYPE
                                .Rows(2).Cells(1).Value = rData("MaterialType")
                                .Rows(3).Cells(0).Value = My.Resources.SN_THICKNESS
                                .Rows(3).Cells(1).Value = rData("S")
                                .Rows(4).Cells(0).Value = My.Resources.SN_GRAINDIRECTION
                                ' Codes 0, 1 and 2 map to resource captions; any other value
                                ' leaves the cell as it was.
                                Select Case rData("GrainDirection")
                                    Case 0
                                        .Rows(4).Cells(1).Value = My.Resources.SN_NONE
                                    Case 1
                                        .Rows(4).Cells(1).Value = My.Resources.SN_ALONG_H
                                    Case 2
                                        .Rows(4).Cells(1).Value = My.Resources.SN_ALONG_l
                                End Select
                                ' Unit of measure caption row.
                                .Rows(5).Cells(0).Value = My.Resources.SN_UNITOFMEASURE
                                ' Codes 0, 1 and 2 map to pieces, ML and MQ; other codes leave the
                                ' cell unchanged.
                                Select Case rData("UnitOfMeasure")
                                    Case 0
                                        .Rows(5).Cells(1).Value = My.Resources.SN_PIECES
                                    Case 1
                                        .Rows(5).Cells(1).Value = My.Resources.SN_ML
                                    Case 2
                                        .Rows(5).Cells(1).Value = My.Resources.SN_MQ
                                End Select
                                ' Unit price shown as stored.
                                .Rows(6).Cells(0).Value = My.Resources.SN_UNITPRICE
                                .Rows(6).Cells(1).Value = rData("UnitPrice")
                                .Rows(7).Cells(0).Value = My.Resources.SN_OVERDIMH
                                ' Overdimension rows use cell 1 for the option caption and cell 2
                                ' for the value.
                                Select Case rData("OverdimOptH")
                                    Case 0
                                        .Rows(7).Cells(1).Value = My.Resources.SN_OVERDIM0
                                    Case 1
                                        .Rows(7).Cells(1).Value = My.Resources.SN_OVERDIM1
                                    Case 2
                                        .Rows(7).Cells(1).Value = My.Resources.SN_OVERDIM2
                                End Select
                                ' Height overdimension value.
                                .Rows(7).Cells(2).Value = rData("OverDimH")
                                .Rows(8).Cells(0).Value = My.Resources.SN_OVERDIML
                                ' Same option mapping for L.
                                Select Case rData("OverdimOptL")
                                    Case 0
                                        .Rows(8).Cells(1).Value = My.Resources.SN_OVERDIM0
                                    Case 1
                                        .Rows(8).Cells(1).Value = My.Resources.SN_OVERDIM1
                                    Case 2
                                        .Rows(8).Cells(1).Value = My.Resources.SN_OVERDIM2
                                End Select
                                ' Length overdimension value.
                                .Rows(8).Cells(2).Value = rData("OverDimL")
                                .Rows(9).Cells(0).Value = My.Resources.SN_OVERDIMS
                                ' Same option mapping for S.
                                Select Case rData("OverdimOptS")
                                    Case 0
                                        .Rows(9).Cells(1).Value = My.Resources.SN_OVERDIM0
                                    Case 1
                                        .Rows(9).Cells(1).Value = My.Resources.SN_OVERDIM1
                                    Case 2
                                        .Rows(9).Cells(1).Value = My.Resources.SN_OVERDIM2
                                End Select
                                ' Thickness overdimension value.
                                .Rows(9).Cells(2).Value = rData("OverDimS")
                                .Rows(10).Cells(0).Value = My.Resources.SN_DISCARD
                                ' Discard shown as stored.
                                .Rows(10).Cells(1).Value = rData("Discard")
                                'Legge i dati ausiliari
                                Dim strCustomData As String = ""
                                Dim strCustomValue As String = ""
                                ' Joined titles as saved.
                                strCustomData = CStr(rData("CustomData"))
                                ' Joined values as saved.
                                strCustomValue = CStr(rData("CustomValues"))
                                'Crea l'array dei dati ausiliari
                                Dim sep As Char() = ";".ToCharArray()
                                ' Split into pieces; the loop below stops three short of the piece
                                ' count, as ApplyConfiguration does.
                                Dim arrCustomData() As String = strCustomData.Split(sep)
                                ' Values split the same way.
                                Dim arrCustomValue() As String = strCustomValue.Split(sep)
                                ' Heading row for the custom data list.
                                .Rows(11).Cells(0).Value = My.Resources.SN_CUSTOMINFO
                                ' Rows are added one per non-blank title and filled at index 12 +
                                ' a, title in cell 1 and value in cell 2.
                                For a = 0 To arrCustomData.Length - 3
                                    If arrCustomData(a).Trim() <> "" Then
                                        .Rows.Add(1)
                                        .Rows(12 + a).Cells(1).Value = arrCustomData(a)
                                        .Rows(12 + a).Cells(2).Value = arrCustomValue(a)
                                    End If
                                Next
                            End With
                            ' Marks the panel as found, which gates the cover and border sections
                            ' and the result.
                            bOK = True
                            ' Only the first row with the ID is shown.
                            Exit For
                        Else
                            'Nulla
                        End If
                    Next
                    'Verifica se continuare
                    If bOK = True Then
                        ' lRows is the first grid row of the current cover block; each cover uses
                        ' 12 rows, 0 to 11, so a second cover starts at row 12.
                        Dim lRows As Integer = 0
                        ' Counts covers already shown.
                        Dim lCovers As Integer = 0
                        'Cerca i rivestimenti
                        For i = 0 To dsConfig.Tables("Covers").Rows.Count - 1
                            ' Current cover row.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Covers").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                ' The covers tab is enabled only when at least one cover row has
                                ' this ID.
                                cdlgInfo.TabTypes.Tabs(1).Enabled = True
                                'Legge il gruppo di classificazione
                                Dim strMaterialCategory As String = ""
                                ' The category may be missing or null; the Catch leaves it empty.
                                Try
                                    ' Cover category.
                                    strMaterialCategory = CStr(rData("MaterialCategory"))
                                Catch ex As Exception
                                End Try
                                ' Blank shows as the standard caption.
                                If strMaterialCategory = "" Then strMaterialCategory = My.Resources.SN_STANDARD
                                'Aggiorna il dato
                                With cdlgInfo.GridCovers
                                    'Crea i separatori
                                    If lCovers > 0 Then
                                        ' Moves the block start past the previous cover's 12 rows.
                                        lRows = lRows + 12
                                        ' Adds the 12 rows the next block needs; the first block
                                        ' uses rows the grid already has.
                                        .Rows.Add(12)
                                    End If
                                    ' Block header: cover caption and the saved slot number.
                                    .Rows(lRows + 0).Cells(0).Value = My.Resources.SN_COVERNAME & " " & rData("CoverID")
                                    ' The header cell gets a size-1 font in the grid's own font
                                    ' family.
                                    .Rows(lRows + 0).Cells(0).Style.Font = New Font(.Font.Name, 1)
                                    .Rows(lRows + 1).Cells(0).Value = My.Resources.SN_GROUP
                                    .Rows(lRows + 1).Cells(1).Value = strMaterialCategory
                                    .Rows(lRows + 2).Cells(0).Value = My.Resources.SN_MATERIAL
                                    .Rows(lRows + 2).Cells(1).Value = rData("Material")
                                    .Rows(lRows + 3).Cells(0).Value = My.Resources.SN_MATERIALTYPE
                                    .Rows(lRows + 3).Cells(1).Value = rData("MaterialType")
                                    .Rows(lRows + 4).Cells(0).Value = My.Resources.SN_THICKNESS
                                    .Rows(lRows + 4).Cells(1).Value = rData("S")
                                    .Rows(lRows + 5).Cells(0).Value = My.Resources.SN_INADDICTION
                                    ' The stored flag is shown through CBool as True or False.
                                    .Rows(lRows + 5).Cells(1).Value = CBool(rData("IsInAddiction"))
                                    .Rows(lRows + 6).Cells(0).Value = My.Resources.SN_UNITOFMEASURE
                                    ' Unit codes 0, 1 and 2 map to captions; others leave the cell
                                    ' unchanged.
                                    Select Case rData("UnitOfMeasure")
                                        Case 0
                                            .Rows(lRows + 6).Cells(1).Value = My.Resources.SN_PIECES
                                        Case 1
                                            .Rows(lRows + 6).Cells(1).Value = My.Resources.SN_ML
                                        Case 2
                                            .Rows(lRows + 6).Cells(1).Value = My.Resources.SN_MQ
                                    End Select
                                    .Rows(lRows + 7).Cells(0).Value = My.Resources.SN_UNITPRICE
                                    ' Unit price shown as stored.
                                    .Rows(lRows + 7).Cells(1).Value = rData("UnitPrice")
                                    .Rows(lRows + 8).Cells(0).Value = My.Resources.SN_OVERDIMH
                                    ' Overdimension options map to three captions; values go in
                                    ' cell 2.
                                    Select Case rData("OverdimOptH")
                                        Case 0
                                            .Rows(lRows + 8).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 8).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 8).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Height overdimension value.
                                    .Rows(lRows + 8).Cells(2).Value = rData("OverDimH")
                                    .Rows(lRows + 9).Cells(0).Value = My.Resources.SN_OVERDIML
                                    ' Same mapping for L.
                                    Select Case rData("OverdimOptL")
                                        Case 0
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Length overdimension value.
                                    .Rows(lRows + 9).Cells(2).Value = rData("OverDimL")
                                    .Rows(lRows + 10).Cells(0).Value = My.Resources.SN_OVERDIMS
                                    ' Same mapping for S.
                                    Select Case rData("OverdimOptS")
                                        Case 0
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Thickness overdimension value.
                                    .Rows(lRows + 10).Cells(2).Value = rData("OverDimS")
                                    .Rows(lRows + 11).Cells(0).Value = My.Resources.SN_DISCARD
                                    ' Discard shown as stored.
                                    .Rows(lRows + 11).Cells(1).Value = rData("Discard")

                                    'Aggiorna le variabili
                                    lCovers = lCovers + 1
                                End With
                            Else
                            End If
                        Next
                    End If

                    If bOK = True Then
                        ' Border blocks start at row 1 and take 13 rows each, one more than covers
                        ' for the Order row, so the second border starts at row 14.
                        Dim lRows As Integer = 1
                        ' Counts borders already shown.
                        Dim lBorders As Integer = 0
                        'Cerca i bordi
                        For i = 0 To dsConfig.Tables("Borders").Rows.Count - 1
                            ' Current border row.
                            Dim rData As DataRow
                            'Legge i dati
                            rData = dsConfig.Tables("Borders").Rows(i)
                            'Verifica l'ID
                            If rData("ID") = lID Then
                                ' The borders tab is enabled only when at least one border row has
                                ' this ID.
                                cdlgInfo.TabTypes.Tabs(2).Enabled = True
                                'Legge il gruppo di classificazione
                                Dim strMaterialCategory As String = ""
                                ' The category may be missing or null; the Catch leaves it empty.
                                Try
                                    ' Border category.
                                    strMaterialCategory = CStr(rData("MaterialCategory"))
                                Catch ex As Exception
                                End Try
                                ' Blank shows as the standard caption.
                                If strMaterialCategory = "" Then strMaterialCategory = My.Resources.SN_STANDARD
                                'Aggiorna il dato
                                With cdlgInfo.GridBorders
                                    'Crea i separatori
                                    If lBorders > 0 Then
                                        ' Moves the block start past the previous border's 13
                                        ' rows.
                                        lRows = lRows + 13
                                        ' Adds the 13 rows the next block needs.
                                        .Rows.Add(13)
                                    End If
                                    ' Block header: border caption and the saved BorderID.
                                    .Rows(lRows + 0).Cells(0).Value = My.Resources.SN_BORDERNAME & " " & rData("BorderID")
                                    ' Header cell in a size-1 font of the grid's family.
                                    .Rows(lRows + 0).Cells(0).Style.Font = New Font(.Font.Name, 1)
                                    .Rows(lRows + 1).Cells(0).Value = My.Resources.SN_GROUP
                                    .Rows(lRows + 1).Cells(1).Value = strMaterialCategory
                                    .Rows(lRows + 2).Cells(0).Value = My.Resources.SN_MATERIAL
                                    .Rows(lRows + 2).Cells(1).Value = rData("Material")
                                    .Rows(lRows + 3).Cells(0).Value = My.Resources.SN_MATERIALTYPE
                                    .Rows(lRows + 3).Cells(1).Value = rData("MaterialType")
                                    .Rows(lRows + 4).Cells(0).Value = My.Resources.SN_THICKNESS
                                    .Rows(lRows + 4).Cells(1).Value = rData("S")
                                    .Rows(lRows + 5).Cells(0).Value = My.Resources.SN_INADDICTION
                                    ' Stored flag shown through CBool.
                                    .Rows(lRows + 5).Cells(1).Value = CBool(rData("IsInAddiction"))
                                    .Rows(lRows + 6).Cells(0).Value = My.Resources.SN_ORDER
                                    ' Order is shown through CBool, so any nonzero order shows as
                                    ' True and 0 as False.
                                    .Rows(lRows + 6).Cells(1).Value = CBool(rData("Order"))
                                    .Rows(lRows + 7).Cells(0).Value = My.Resources.SN_UNITOFMEASURE
                                    ' Unit codes 0, 1 and 2 map to captions.
                                    Select Case rData("UnitOfMeasure")
                                        Case 0
                                            .Rows(lRows + 7).Cells(1).Value = My.Resources.SN_PIECES
                                        Case 1
                                            .Rows(lRows + 7).Cells(1).Value = My.Resources.SN_ML
                                        Case 2
                                            .Rows(lRows + 7).Cells(1).Value = My.Resources.SN_MQ
                                    End Select
                                    .Rows(lRows + 8).Cells(0).Value = My.Resources.SN_UNITPRICE
                                    ' Unit price shown as stored.
                                    .Rows(lRows + 8).Cells(1).Value = rData("UnitPrice")
                                    .Rows(lRows + 9).Cells(0).Value = My.Resources.SN_OVERDIMH
                                    ' Overdimension options map to three captions; values go in
                                    ' cell 2.
                                    Select Case rData("OverdimOptH")
                                        Case 0
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 9).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Height overdimension value.
                                    .Rows(lRows + 9).Cells(2).Value = rData("OverDimH")
                                    .Rows(lRows + 10).Cells(0).Value = My.Resources.SN_OVERDIML
                                    ' Same mapping for L.
                                    Select Case rData("OverdimOptL")
                                        Case 0
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 10).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Length overdimension value.
                                    .Rows(lRows + 10).Cells(2).Value = rData("OverDimL")
                                    .Rows(lRows + 11).Cells(0).Value = My.Resources.SN_OVERDIMS
                                    ' Same mapping for S.
                                    Select Case rData("OverdimOptS")
                                        Case 0
                                            .Rows(lRows + 11).Cells(1).Value = My.Resources.SN_OVERDIM0
                                        Case 1
                                            .Rows(lRows + 11).Cells(1).Value = My.Resources.SN_OVERDIM1
                                        Case 2
                                            .Rows(lRows + 11).Cells(1).Value = My.Resources.SN_OVERDIM2
                                    End Select
                                    ' Thickness overdimension value.
                                    .Rows(lRows + 11).Cells(2).Value = rData("OverDimS")
                                    .Rows(lRows + 12).Cells(0).Value = My.Resources.SN_DISCARD
                                    ' Discard shown as stored.
                                    .Rows(lRows + 12).Cells(1).Value = rData("Discard")

                                    'Aggiorna le variabili
                                    lBorders = lBorders + 1
                                End With
                            Else
                            End If
                        Next
                    End If

                    'Verifica l'esito
                    If bOK = True Then
                        'Esito positivo
                        Return True
                    Else
                        'Esito negativo
                    End If
                Else
                    'Non esiste il file dei dati
                End If
            Else
                'Non esiste il file strutturale
            End If
        Catch ex As Exception
        End Try
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateCategoryCombo(ByVal cCombo As ComboBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la combo delle categorie
        ' Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = False
        ' Cleared first so the list never mixes old and new categories.
        cCombo.Items.Clear()
        ' The first entry is a single space, not an empty string.
        cCombo.Items.Add(" ")

        ' Data folder root.
        Dim strDataFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Data can be appended.
        If strDataFolder.EndsWith("\") = False Then strDataFolder = strDataFolder + "\"
        ' Shared lists live in the Data subfolder.
        Dim strDataSubFolder As String = strDataFolder + "Data\"
        ' One category per line.
        Dim strDataFileName As String = strDataSubFolder & "Categories.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strDataFileName) Then
            'File delle categorie
            Try
                ' Read with the system default encoding.
                Dim cDataFile As New StreamReader(strDataFileName, System.Text.Encoding.Default)
                Dim strData As String
                ' Reads to end of file.
                Do
                    ' Nothing at end of file ends the loop.
                    strData = cDataFile.ReadLine
                    If (strData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strData.StartsWith("#") = False Then
                            ' Non-comment lines are trimmed and added, blank ones included.
                            cCombo.Items.Add(strData.Trim)
                            ' True only when at least one non-comment line was read; a file of
                            ' comments only returns False.
                            bRet = True
                        End If
                    End If
                Loop While (strData IsNot Nothing)
                ' Closed on the normal path.
                cDataFile.Close()
            Catch ex As Exception
                ' An exception gives False, keeping the entries already added.
                bRet = False
            End Try
        End If

        ' False when the file is missing, holds only comments, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateDepartmentsList(ByVal cList As CheckedListBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la lista dei reparti
        ' Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = False
        ' Cleared first; no placeholder entry is added to this checked list.
        cList.Items.Clear()

        ' Data folder root.
        Dim strDataFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Data can be appended.
        If strDataFolder.EndsWith("\") = False Then strDataFolder = strDataFolder + "\"
        ' Shared lists live in the Data subfolder.
        Dim strDataSubFolder As String = strDataFolder + "Data\"
        ' One department per line.
        Dim strDataFileName As String = strDataSubFolder & "Departments.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strDataFileName) Then
            'File dei reparti
            Try
                ' Read with the system default encoding.
                Dim cDataFile As New StreamReader(strDataFileName, System.Text.Encoding.Default)
                Dim strData As String
                ' Reads to end of file.
                Do
                    ' Nothing at end of file ends the loop.
                    strData = cDataFile.ReadLine
                    If (strData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strData.StartsWith("#") = False Then
                            ' Non-comment lines are trimmed and added unchecked.
                            cList.Items.Add(strData.Trim)
                            ' True once any entry is added.
                            bRet = True
                        End If
                    End If
                Loop While (strData IsNot Nothing)
                ' Closed on the normal path.
                cDataFile.Close()
            Catch ex As Exception
                ' An exception gives False.
                bRet = False
            End Try
        End If

        ' False when the file is missing, holds only comments, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function populateTreatmentsList(ByVal cList As CheckedListBox) As Boolean
        '/////////////////////////////////////////////////////////////////////////////
        'Popola la lista dei trattamenti
        ' Restituisce .t. se esito positivo.
        '/////////////////////////////////////////////////////////////////////////////
        Dim bRet As Boolean = False
        ' Cleared first; no placeholder entry.
        cList.Items.Clear()

        ' Data folder root.
        Dim strDataFolder As String = GetPanelFolder() 'Cartella dati
        ' Trailing backslash added so Data can be appended.
        If strDataFolder.EndsWith("\") = False Then strDataFolder = strDataFolder + "\"
        ' Shared lists live in the Data subfolder.
        Dim strDataSubFolder As String = strDataFolder + "Data\"
        ' One treatment per line.
        Dim strDataFileName As String = strDataSubFolder & "Treatments.dat"
        'Verifica la presenza del file
        If My.Computer.FileSystem.FileExists(strDataFileName) Then
            'File dei trattamenti
            Try
                ' Read with the system default encoding.
                Dim cDataFile As New StreamReader(strDataFileName, System.Text.Encoding.Default)
                Dim strData As String
                ' Reads to end of file.
                Do
                    ' Nothing at end of file ends the loop.
                    strData = cDataFile.ReadLine
                    If (strData IsNot Nothing) Then
                        'Salta le righe di commento
                        If strData.StartsWith("#") = False Then
                            ' Non-comment lines are trimmed and added unchecked.
                            cList.Items.Add(strData.Trim)
                            ' True once any entry is added.
                            bRet = True
                        End If
                    End If
                Loop While (strData IsNot Nothing)
                ' Closed on the normal path.
                cDataFile.Close()
            Catch ex As Exception
                ' An exception gives False.
                bRet = False
            End Try
        End If

        ' False when the file is missing, holds only comments, or reading failed.
        Return bRet
    End Function

    '/////////////////////////////////////////////////////////////////////////////
    Public Function GetPanelName(ByVal strFileNames As String, ByVal iType As Integer) As String
        '/////////////////////////////////////////////////////////////////////////////
        'Legge dal file la descrizione relativa al tipo indicato
        ' Restituisce Nothing se non trovata.
        '/////////////////////////////////////////////////////////////////////////////
        Try
            ' strFileNames is a full path used as is: no data folder is prefixed, and a missing
            ' file throws into the Catch, so the result is Nothing.
            Dim cDataFile As New StreamReader(strFileNames, System.Text.Encoding.Default)
            ' Current line; Nothing at end of file.
            Dim strData As String
            Do
                ' Untrimmed read; the section header must start the line.
                strData = cDataFile.ReadLine
                If (strData IsNot Nothing) Then
                    'Cerca la sezione del tipo
                    If strData.StartsWith("[" & iType & "]") = True Then
                        ' The header is the type number in brackets: iType 4 looks for a line
                        ' starting with [4]. The first non-blank line after it is returned
                        ' trimmed.
                        Do
                            strData = cDataFile.ReadLine.Trim
                            If (strData IsNot Nothing) Then
                                ' A line of spaces counts as blank.
                                If strData.Trim <> "" Then
                                    'Legge la descrizione
                                    Return strData.Trim
                                Else
                                    'Linea vuota
                                    Exit Do
                                End If
                            End If
                        Loop While (strData IsNot Nothing)
                        ' A blank line right after the header ends the search with Nothing; so
                        ' does reaching end of file without the header.
                        Exit Do
                    End If
                End If
            Loop While (strData IsNot Nothing)
            ' The reader is closed only when no description was returned.
            cDataFile.Close()
        Catch ex As Exception
        End Try

    End Function

End Module
