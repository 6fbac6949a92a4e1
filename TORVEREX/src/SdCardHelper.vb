Imports System.IO
Imports System.Text.RegularExpressions

Imports USB_LIB
Imports USB_LIB.PARAM
Imports USB_LIB.PARAM.RECEIVER
Imports USB_LIB.PARAM.DATILOOP
Imports USB_LIB.PARAM.BASEMENT
Imports USB_LIB.PARAM.SECURBOX
Imports USB_LIB.PARAM.PLATFORM
Imports USB_LIB.PARAM.FW
Imports System.IO.Compression
Imports Newtonsoft.Json

Imports DevExpress.XtraEditors

Imports Newtonsoft.Json.Linq
Imports System.Data.Common
Imports TORVEREX.plant
Imports System.Globalization


''' <summary>
''' Module-level functions that share drive state. Populate fills DriverList, and Save and Load then
''' find the chosen card in it by the same "drive name plus volume label" string, so Populate must
''' have run before either of them. Save clears a card and writes the messages and Project.zip
''' through execute. Load reads LOOPPRJ.BLP and Project.zip back into a new local project folder.
''' </summary>
Public Module SdCardHelper

    ' Declare a module-level variable to track the last state (drive names and volume labels)
    Private DriverList As List(Of DriveInfo)
    ''' <summary>
    ''' Rack folder chosen by the last Save call. execute receives it as the source, and it archives
    ''' the parent of this folder.
    ''' </summary>
    Private _path As DirectoryInfo
    Public Event BlpFileExtracted As Action(Of String)
    ''' <summary>
    ''' Remembers whether the previous Populate call saw any removable drive, so the found and
    ''' not-found alerts appear only when that changes and not on every poll.
    ''' </summary>
    Private lastHadCard As Boolean = False

    ''' <summary>
    ''' Returns one display string per ready removable drive, built as Name plus VolumeLabel: "E:\"
    ''' with label "SDCARD" gives "E:\SDCARD". Save and Load match their driverName argument against
    ''' exactly this form. Returns Nothing if enumeration throws.
    ''' </summary>
    Public Function Populate() As List(Of String)
        Try

            ' Logging is skipped while no project is open, here and in the other checks on
            ' projname below.
            If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                LoggerHelper.Log.Information("Search sdCard ... ")
            End If
            Dim drives As New List(Of String)
            ' DriverList is rebuilt from scratch on every call, so a card removed since the last
            ' call can no longer be found by Save or Load.
            DriverList = New List(Of DriveInfo)
            DriverList.Clear()
            For Each drv As DriveInfo In My.Computer.FileSystem.Drives
                ' Only drives that are both removable and ready are listed, so a card reader with
                ' no card inserted is left out.
                If drv.DriveType = DriveType.Removable And drv.IsReady Then
                    drives.Add(drv.Name + drv.VolumeLabel)
                    DriverList.Add(drv)

                End If
            Next
            ' Check if the current state (drives and volume labels) is different from the last state
            If drives.Count > 0 Then
                ' On the change from no card to at least one card, the alert fires once and the
                ' state is remembered. Later calls with cards still present stay silent, even if
                ' the set of cards changes.
                If lastHadCard = False Then
                    If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                        LoggerHelper.Log.Information("the following Sd card are found: " + Environment.NewLine + String.Join(" ", drives))
                    End If

                    AlertHelper.Show("Information", "the following Sd card are found:".Localize + Environment.NewLine +
                                                   String.Join(Environment.NewLine, drives), True, False)
                    lastHadCard = True
                End If
            Else
                ' On the change from cards to none, the error alert fires once and then stays
                ' quiet until a card appears again.
                If lastHadCard Then
                    AlertHelper.Show("Error", "No Sd card found".Localize, True, False)
                    If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                        LoggerHelper.Log.Information("No Sd card found".Localize)
                    End If
                    lastHadCard = False
                End If
            End If
            Return drives
        Catch ex As Exception
            If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                LoggerHelper.LogError("An error occurred: " + ex.Message)
            End If
            FlyoutMessageHelper.Show("Error", "An error occurred in searching sd card: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
        End Try
        ' Reached only after the catch block, so callers get Nothing, not an empty list, on
        ' failure.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True when the card was written, False on a failure or lack of space, and Nothing
    ''' when the user declines the wipe warning. The current project is saved to disk first so that
    ''' the archive built by execute holds the latest state.
    ''' </summary>
    Public Function Save(ByVal driverName As String, ByVal rack As plant.tPLANT) As Boolean?
        Try

            ' This runs before the confirmation, so the project on disk is updated even if the
            ' user then cancels the export.
            Funzioni.ProjMan.Save("")
            LoggerHelper.Log.Information($"Save the plant {rack.GetName} into {driverName} ...")
            Dim result As DialogResult = FlyoutMessageHelper.Show("Warning", "The SD card will be deleted when exporting the configuration. Do you want to continue?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesAndNot)
            If result <> DialogResult.Yes Then
                LoggerHelper.Log.Information("Save aborted by user.")
                Return Nothing
            End If
            _path = New DirectoryInfo(rack.GetPathName)
            ' Looks up the card by the string Populate produced. If Populate has not run since the
            ' card was inserted, no drive matches and False is returned.
            Dim _selectedDrive = DriverList.FirstOrDefault(Function(x) x.Name & x.VolumeLabel = driverName)
            If _selectedDrive Is Nothing Or _path Is Nothing Then
                Return False
            End If
            Dim di As New DirectoryInfo(_selectedDrive.Name)
            Dim sdDrive As New DriveInfo(di.FullName)
            ' Used below to tell files in the card root from files in subfolders.
            Dim sdRootDir As String = sdDrive.RootDirectory.FullName

            ' Delete Datafile on SD
            For Each fileObj As FileInfo In sdDrive.RootDirectory.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
                ' Every file on the card is deleted except a project file directly in the root:
                ' LOOPPRJ.BLP itself, or a name with exactly two dots such as LOOPPRJ.BLP.1.
                ' LOOPPRJ.BLP.1.bak (three dots) is deleted, and so is a LOOPPRJ.BLP inside a
                ' subfolder. A file that cannot be deleted is logged and the loop goes on.
                Dim isInSdRoot As Boolean = fileObj.Directory.FullName.Equals(sdRootDir, StringComparison.OrdinalIgnoreCase)
                Dim isLooppract As Boolean = fileObj.Name.Equals("LOOPPRJ.BLP", StringComparison.OrdinalIgnoreCase)
                Dim isNumberedBlp As Boolean = fileObj.Name.StartsWith("LOOPPRJ.BLP.", StringComparison.OrdinalIgnoreCase) AndAlso
                                           fileObj.Name.Count(Function(c) c = "."c) = 2

                If isInSdRoot AndAlso (isLooppract OrElse isNumberedBlp) Then
                    Continue For
                End If
                Try
                    fileObj.Delete()
                Catch ex As Exception
                    LoggerHelper.LogError($"Failed to delete file: {fileObj.FullName} - {ex.Message}")
                End Try
            Next


            ' Subfolders are removed after the file pass. A failure here is not caught locally, so
            ' it ends Save through the outer handler with False.
            For Each subDir As DirectoryInfo In sdDrive.RootDirectory.GetDirectories()
                DeleteDirectoryRecursive(subDir)
            Next

            Dim sourceSize As Long = 0

            ' The required space is the total size of every file under the project folder (the
            ' parent of the rack folder, which execute archives), at all levels.
            For Each file As FileInfo In _path.Parent.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
                sourceSize += file.Length

            Next

            ' The comparison is strict, so a project exactly as large as the free space is refused.
            ' Free space is read after the wipe, so the card's old contents do not count against
            ' the project.
            If sourceSize < sdDrive.AvailableFreeSpace Then

                execute(di, _path)
                LoggerHelper.Log.Information("Save is completed!".Localize)
                AlertHelper.Show("Success", "Save is completed!".Localize, True, False)

                Return True

            Else

                LoggerHelper.Log.Information("Save failed! Not enough space on SD.")
                ' The same message is shown twice: once as a passing alert and once as a modal
                ' flyout the user must acknowledge.
                AlertHelper.Show("Warning", String.Format("Impossible to create SD. The project needs a SD space at least of {0}".Localize, FormatBytes(sourceSize)), True, False)
                FlyoutMessageHelper.Show("Warning", String.Format("Impossible to create SD. The project needs a SD space at least of {0}".Localize, FormatBytes(sourceSize)), FlyoutMessageHelper.FlyoutMessageType.OK)


            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " + ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in save: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Imports a project from the card. It finds the root project file, extracts it into a new
    ''' folder under the default store path, restores each rack's audio messages from Project.zip
    ''' and passes the result to SdCardHelperEvents. Returns True only after that handler accepts
    ''' the project.
    ''' </summary>
    Public Function Load(driverName As String) As Boolean

        Try

            Dim _selectedDrive = DriverList.FirstOrDefault(Function(x) x.Name & x.VolumeLabel = driverName)
            If _selectedDrive Is Nothing Then
                FlyoutMessageHelper.Show("Please choose a SD card".Localize(), "", FlyoutMessageHelper.FlyoutMessageType.OK)
                Return False
            End If

            Dim di As New DirectoryInfo(_selectedDrive.Name)
            Dim sdDrive1 As New DriveInfo(di.FullName)
            Dim sdDrive As New DriveInfo(_selectedDrive.Name)
            ' Root path of the card. The project file and Project.zip are looked for only here,
            ' never in subfolders.
            Dim rootDrivePath = sdDrive.RootDirectory.FullName
            ' Takes the first root file named LOOPPRJ.BLP, or LOOPPRJ.BLP.<suffix> with exactly
            ' two dots. If several exist, the one chosen depends on the order GetFiles returns.
            Dim sdRootDir As FileInfo = New DirectoryInfo(rootDrivePath).GetFiles.
            FirstOrDefault(Function(f) f.Name.Equals("LOOPPRJ.BLP", StringComparison.OrdinalIgnoreCase) OrElse
                                       (f.Name.StartsWith("LOOPPRJ.BLP.", StringComparison.OrdinalIgnoreCase) AndAlso
                                        f.Name.Count(Function(c) c = "."c) = 2))

            If sdRootDir Is Nothing Then
                FlyoutMessageHelper.Show("Information", "File 'LOOPPRJ.blp' not found on SD card.".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                Return False
            End If

            Dim isZipFile As Boolean = False
            ' Reads only the first four bytes and compares them with a fixed archive signature, so
            ' the file name alone does not decide how the file is handled. If the file is shorter
            ' than four bytes, the unread bytes stay zero and the file is not treated as an
            ' archive.
            Using fs As New FileStream(sdRootDir.FullName, FileMode.Open, FileAccess.Read)
                Dim headerBytes(3) As Byte
                fs.Read(headerBytes, 0, 4)
                isZipFile = (headerBytes(0) = &H50 AndAlso headerBytes(1) = &H4B AndAlso headerBytes(2) = &H3 AndAlso headerBytes(3) = &H4)
            End Using

            If isZipFile Then
                Try
                    Using archive As ZipArchive = ZipFile.OpenRead(sdRootDir.FullName)
                        ' Only the first entry ending in .blp is used. Its name without the
                        ' extension becomes the new project folder name.
                        Dim blpEntry As ZipArchiveEntry = archive.Entries.FirstOrDefault(Function(e) e.Name.EndsWith(".blp", StringComparison.OrdinalIgnoreCase))
                        If blpEntry Is Nothing Then
                            FlyoutMessageHelper.Show("Information", "No .blp project file found inside the ZIP archive.".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                            Return False
                        End If
                        ' Generate default project path
                        Dim newProjectFolder As String = Path.GetFileNameWithoutExtension(blpEntry.Name)
                        ' The project is always created under the default store path from
                        ' settings, never on the card.
                        Dim projectPath As String = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH, newProjectFolder)

                        ' An existing project of the same name is not reused. The new folder gets
                        ' an underscore plus the current day and time in dd-MM-yy HH-mm form, then
                        ' _2, _3 and so on while that name is taken too.
                        If Directory.Exists(projectPath) Then
                            Dim timestamp As String = DateTime.Now.ToString("dd-MM-yy HH-mm", CultureInfo.CurrentCulture)
                            newProjectFolder = newProjectFolder & "_" & timestamp
                            projectPath = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH, newProjectFolder)
                            Dim baseFolder As String = newProjectFolder
                            Dim counter As Integer = 1
                            While Directory.Exists(projectPath)
                                counter += 1
                                newProjectFolder = baseFolder & "_" & counter.ToString(CultureInfo.InvariantCulture)
                                projectPath = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH, newProjectFolder)
                            End While
                        End If

                        Directory.CreateDirectory(projectPath)

                        ' Directory entries have an empty Name and are skipped. Every other entry
                        ' is placed by its Name only, so folder paths inside the archive are
                        ' dropped: "docs/readme.txt" lands at projectPath\readme.txt.
                        For Each entry As ZipArchiveEntry In archive.Entries
                            If Not String.IsNullOrEmpty(entry.Name) Then
                                ' A .bpp entry gets its own subfolder named after the file, so
                                ' "X/R1.bpp" becomes projectPath\R1\R1.bpp, the layout the
                                ' per-rack lookups below expect.
                                If entry.Name.EndsWith(".bpp", StringComparison.OrdinalIgnoreCase) Then
                                    ' .bpp file: create subfolder using the name of the file (without extension)
                                    Dim bppFolderName As String = IO.Path.GetFileNameWithoutExtension(entry.Name)
                                    Dim bppFolderPath As String = IO.Path.Combine(projectPath, bppFolderName)

                                    ' Create directory for this .bpp file
                                    Directory.CreateDirectory(bppFolderPath)

                                    ' Extract the .bpp file to the specific subfolder path
                                    Dim targetFilePath As String = IO.Path.Combine(bppFolderPath, entry.Name)
                                    ' Overwrite is allowed, so a later entry with the same Name
                                    ' replaces an earlier one.
                                    entry.ExtractToFile(targetFilePath, True)
                                Else
                                    ' Non .bpp file: extract to the main project folder
                                    Dim targetFilePath As String = IO.Path.Combine(projectPath, entry.Name)
                                    entry.ExtractToFile(targetFilePath, True)
                                End If
                            End If
                        Next
                        ' This block restores the audio messages. Any exception inside it,
                        ' including a rack name rejected by CombineInside, shows the sync error
                        ' and returns False.
                        Dim extractTempPath As String = Nothing
                        Try
                            Dim metadataFilePath As String = Path.Combine(projectPath, "rack_metadata.json")

                            ' rack_metadata.json must be among the archive's entries. It is read
                            ' as a JSON array of objects, each with an Id and a Name.
                            If Not File.Exists(metadataFilePath) Then
                                FlyoutMessageHelper.Show("Error", "Missing rack_metadata.json in LOOPPRJ.BLP".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)

                                Return False
                            End If

                            Dim metadataJson As String = File.ReadAllText(metadataFilePath)
                            Dim metadataList As List(Of Dictionary(Of String, Object)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, Object)))(metadataJson)

                            ' Project.zip is the archive Save writes to the card root. Without it
                            ' no messages can be restored, so the import stops.
                            Dim projectZipPath As String = IO.Path.Combine(rootDrivePath, "Project.zip")

                            If Not File.Exists(projectZipPath) Then
                                FlyoutMessageHelper.Show("Information", "Project.zip not found.".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                                Return False
                            End If

                            ' A new GUID-named temp folder keeps leftovers from an earlier import
                            ' apart from this one.
                            extractTempPath = IO.Path.Combine(Path.GetTempPath(), "ProjectTemp_" & Guid.NewGuid().ToString())
                            Directory.CreateDirectory(extractTempPath)

                            ZipFile.ExtractToDirectory(projectZipPath, extractTempPath)

                            ' Step 5: Read racks.json from project.zip to get the Id mapping to Name
                            Dim racksJsonPath As String = IO.Path.Combine(extractTempPath, "racks.json")
                            ' racks.json is written by execute when the card is created. It maps
                            ' each rack Id to the rack name used as that rack's folder inside
                            ' Project.zip.
                            If Not File.Exists(racksJsonPath) Then
                                FlyoutMessageHelper.Show("Error", "racks.json not found in project.zip.".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                                TryDeleteDirectory(extractTempPath)
                                TryDeleteDirectory(projectPath)

                                Return False
                            End If


                            Dim racksJson As String = File.ReadAllText(racksJsonPath)
                            Dim racksList As List(Of Dictionary(Of String, Object)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, Object)))(racksJson)

                            ' Loop through metadata list and sync the corresponding racks
                            For Each meta In metadataList
                                ' A metadata object without an Id or Name key throws here and ends
                                ' the import through the sync error handler.
                                Dim metaId As Integer = Convert.ToInt32(meta("Id"))
                                Dim metaName As String = Convert.ToString(meta("Name"))

                                ' Create the target folder based on metadata name
                                Dim targetFolder As String = CombineInside(projectPath, metaName, "messages")

                                ' Ensure the target "messages" folder exists
                                If Not Directory.Exists(targetFolder) Then
                                    Directory.CreateDirectory(targetFolder)
                                End If

                                ' extract messages only from the racks present in the loop file 
                                ' Find the rack entry with the matching Id from racks.json
                                Dim matchingRack = racksList.FirstOrDefault(Function(r) r.ContainsKey("Id") AndAlso Convert.ToInt32(r("Id")) = metaId)

                                ' Racks are paired by Id, not by name, so a rack renamed between
                                ' the two files still links. Metadata {Id 2, Name "Floor1"} with
                                ' racks.json {Id 2, Name "Ground"} copies temp\Ground\messages
                                ' into projectPath\Floor1\messages. A metadata rack with no
                                ' matching Id keeps an empty messages folder.
                                If matchingRack IsNot Nothing Then
                                    Dim rackName As String = Convert.ToString(matchingRack("Name"))
                                    Dim projectBlpPath As String = CombineInside(projectPath, metaName, metaName & ".bpp")
                                    Dim projectZipBlpPath As String = CombineInside(extractTempPath, rackName, rackName & ".bpp")

                                    Dim sourceFolder As String
                                    ' before extracting the messages check that the audio messages of both projects match
                                    If File.Exists(projectBlpPath) AndAlso File.Exists(projectZipBlpPath) Then
                                        ' The check runs only when both rack files exist;
                                        ' otherwise the messages are copied without comparison.
                                        ' Each side's two wave repositories are merged so that the
                                        ' comparison covers every audio message of the rack.
                                        Dim project1 As New plant.tPLANT
                                        Dim projectZip1 As New plant.tPLANT
                                        Funzioni.ProjMan.load_plant_sd(projectBlpPath, project1, True)
                                        Funzioni.ProjMan.load_plant_sd(projectZipBlpPath, projectZip1, True)
                                        Dim repo As SdCard.tREPO = MergeRepos(project1.Sd.SLU_WAVE_REPO, project1.Sd.ZAC_WAVE_REPO)
                                        Dim repoZip As SdCard.tREPO = MergeRepos(projectZip1.Sd.SLU_WAVE_REPO, projectZip1.Sd.ZAC_WAVE_REPO)

                                        ' A mismatch deletes both the temp folder and the whole
                                        ' new project folder, so nothing from this import remains
                                        ' in the store path.
                                        If Not CompareRepos(repo, repoZip) Then
                                            FlyoutMessageHelper.Show("Error", "Project cannot be loaded due to a mismatch in audio messages".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                                            Directory.Delete(extractTempPath, True)
                                            Directory.Delete(projectPath, True)

                                            Return False
                                        End If
                                    End If


                                    ' copy the messages folder in the projectpath
                                    sourceFolder = CombineInside(extractTempPath, rackName, "messages")
                                    ' Only files directly inside the messages folder are copied,
                                    ' overwriting files with the same name. Subfolders of messages
                                    ' are not copied.
                                    If Directory.Exists(sourceFolder) Then
                                        Dim messageFiles = Directory.GetFiles(sourceFolder)
                                        For Each messageFile In messageFiles
                                            File.Copy(messageFile, Path.Combine(targetFolder, Path.GetFileName(messageFile)), True)
                                        Next
                                    End If
                                End If
                            Next
                            ' Clean up the temporary folder
                            Directory.Delete(extractTempPath, True)
                        Catch ex As Exception
                            FlyoutMessageHelper.Show("Error", "Error syncing messages folders: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                            TryDeleteDirectory(extractTempPath)
                            TryDeleteDirectory(projectPath)
                            Return False
                        End Try
                        ' The handler receives the extracted .blp path and the project folder. If
                        ' it returns False, the folder is deleted and the import reports failure.
                        If Not SdCardHelperEvents.RaiseBlpExtracted(IO.Path.Combine(projectPath, blpEntry.Name), projectPath) Then
                            Directory.Delete(projectPath, True)
                            Return False
                        End If

                        ' Called only on success, with the new project folder.
                        LoggerHelper.Setup(projectPath)
                        Return True
                    End Using
                Catch ex As Exception
                    FlyoutMessageHelper.Show("Error", "Error reading ZIP file: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                    Return False
                End Try
            Else

                ' Reached when the signature does not match. A plain LOOPPRJ.BLP has the extension
                ' .blp, and the user is sent to the Open command. A numbered name such as
                ' LOOPPRJ.BLP.1 has the extension ".1" and gets the invalid-type message.
                If sdRootDir.Extension.Equals(".blp", StringComparison.OrdinalIgnoreCase) Then

                    FlyoutMessageHelper.Show("Information", "Please open the project using the Open button in the menu.".Localize(), FlyoutMessageHelper.FlyoutMessageType.OK)
                    Return False
                Else
                    FlyoutMessageHelper.Show("Invalid file type. Expected a .blp project or a valid archive.".Localize(), "", FlyoutMessageHelper.FlyoutMessageType.OK)
                    Return False
                End If
            End If

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " + ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in save: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Builds a combined repository with every key of repo1, then the keys of repo2 that repo1
    ''' lacks, so repo1's filename and size win for a shared key. A key missing from FileTABLE2 gets
    ''' size 0.
    ''' </summary>
    Private Function MergeRepos(repo1 As SdCard.tREPO, repo2 As SdCard.tREPO) As SdCard.tREPO
        ' Create a new empty repo
        Dim mergedRepo As New SdCard.tREPO
        mergedRepo.init(header.RepoType.COMBINED_REPO)
        For Each key As String In repo1.fileTABLE.Keys
            Dim extractedFilename As String = repo1.fileTABLE(key).ToString()
            Dim filesize As Integer = 0
            If repo1.FileTABLE2.ContainsKey(key) Then
                filesize = Convert.ToInt32(repo1.FileTABLE2(key))
            End If
            mergedRepo.add(key, extractedFilename, filesize)
        Next
        For Each key As String In repo2.fileTABLE.Keys

            If Not mergedRepo.fileTABLE.ContainsKey(key) Then
                Dim extractedFilename As String = repo2.fileTABLE(key).ToString()
                Dim filesize As Integer = 0
                If repo2.FileTABLE2.ContainsKey(key) Then
                    filesize = Convert.ToInt32(repo2.FileTABLE2(key))
                End If
                mergedRepo.add(key, extractedFilename, filesize)
            End If
        Next
        Return mergedRepo
    End Function

    Private Sub TryDeleteDirectory(dirPath As String)
        Try
            If Not String.IsNullOrEmpty(dirPath) AndAlso Directory.Exists(dirPath) Then
                Directory.Delete(dirPath, True)
            End If
        Catch ex As Exception
            LoggerHelper.LogError($"Failed to delete folder: {dirPath} - {ex.Message}")
        End Try
    End Sub

    Private Function CombineInside(baseDir As String, ParamArray parts() As String) As String
        ' Resolves the base to an absolute path that ends in a separator, so a sibling such as
        ' C:\store\Proj2 cannot pass the prefix check for C:\store\Proj.
        Dim basePath As String = Path.GetFullPath(baseDir)
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            basePath &= Path.DirectorySeparatorChar
        End If
        ' The parts are joined and normalised before the check. With base C:\store\Proj, the parts
        ' "R1" and "messages" give C:\store\Proj\R1\messages, while a name like "..\x" resolves to
        ' C:\store\x and throws, as does any result that is not under the base folder.
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, Path.Combine(parts)))
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidDataException("Invalid rack name: " & String.Join("/", parts))
        End If
        Return fullPath
    End Function

    ''' <summary>
    ''' Strips a trailing " (MZ...)" group that follows at least one whitespace character, then
    ''' trims. "Alarm 1 (MZ3)" becomes "Alarm 1", while "Alarm(MZ3)" is unchanged and a group that
    ''' is not at the end is kept.
    ''' </summary>
    Private Function NormalizeKey(key As String) As String
        ' Remove the MZ suffix and any extra whitespace
        Dim pattern As String = "\s+\(MZ[^)]*\)$" ' Match " (MZ...)" at the end of the string
        Return Regex.Replace(key, pattern, "").Trim()
    End Function
    ''' <summary>
    ''' Two repositories match when their sets of normalised keys are equal. Filenames, sizes and
    ''' how many keys collapse to one name are ignored, so "Alarm (MZ1)" on one side and "Alarm
    ''' (MZ2)" on the other count as the same message.
    ''' </summary>
    Private Function CompareRepos(repo1 As SdCard.tREPO, repo2 As SdCard.tREPO) As Boolean
        ' Create sets of normalized keys for both repos
        Dim repo1Normalized = repo1.fileTABLE.Cast(Of DictionaryEntry).
        Select(Function(de) NormalizeKey(de.Key.ToString())).
        Distinct().ToHashSet()

        Dim repo2Normalized = repo2.fileTABLE.Cast(Of DictionaryEntry).
        Select(Function(de) NormalizeKey(de.Key.ToString())).
        Distinct().ToHashSet()

        ' Compare the two sets
        Return repo1Normalized.SetEquals(repo2Normalized)
    End Function

    ''' <summary>
    ''' Deletes from the bottom up, because DirectoryInfo.Delete without the recursive flag fails on
    ''' a folder that is not empty. Any failure, such as a read-only file, passes to the caller.
    ''' </summary>
    Private Sub DeleteDirectoryRecursive(dir As DirectoryInfo)
        For Each subDir As DirectoryInfo In dir.GetDirectories()
            DeleteDirectoryRecursive(subDir)
        Next

        For Each fileInfo As FileInfo In dir.GetFiles()
            fileInfo.Delete()
        Next

        dir.Delete()
    End Sub
    ''' <summary>
    ''' Copies a folder tree and retries each file only on IOException: up to five attempts, with a
    ''' 500 ms pause after each failure (2.5 seconds of waiting at most). After that the file is
    ''' reported on the console and skipped. Any other exception type ends the copy.
    ''' </summary>
    Private Sub CopyDirectoryRecursively(sourceDir As DirectoryInfo, destDir As DirectoryInfo)
        If Not destDir.Exists Then
            destDir.Create()
        End If

        ' Attempt to copy files one by one, handling locked files gracefully
        For Each file As FileInfo In sourceDir.GetFiles()
            Dim targetFilePath As String = Path.Combine(destDir.FullName, file.Name)
            Dim retryCount As Integer = 0
            Dim success As Boolean = False

            While Not success AndAlso retryCount < 5 ' Retry up to 5 times
                Try
                    file.CopyTo(targetFilePath, True)
                    success = True
                Catch ex As IOException
                    ' Handle file being in use
                    Console.WriteLine($"Retrying {file.FullName}: {ex.Message}")
                    Threading.Thread.Sleep(500) ' Wait a bit before retrying
                    retryCount += 1
                End Try
            End While

            If Not success Then
                Console.WriteLine($"Failed to copy file: {file.FullName}")
            End If
        Next

        ' Recursively copy subdirectories
        For Each subDir As DirectoryInfo In sourceDir.GetDirectories()
            Dim target As DirectoryInfo = destDir.CreateSubdirectory(subDir.Name)
            CopyDirectoryRecursively(subDir, target)
        Next
    End Sub
    ''' <summary>
    ''' Writes the card contents for one rack: the rack's messages folder at the card root, then
    ''' Project.zip holding the whole project folder (the parent of the rack folder) plus
    ''' racks.json, then prunes messages folders down to audio and configuration files. Any error is
    ''' shown as a warning and rethrown to the caller.
    ''' </summary>
    Private Sub execute(dest As DirectoryInfo, source As DirectoryInfo)
        Try


            ' Master status comes from the plant whose name equals the rack folder name. It
            ' decides how widely messages folders are searched below.
            Dim isMaster As Boolean = Funzioni.ProjMan.get_plant_from_name(source.Name).IsMaster
            Dim projectDir As DirectoryInfo = source.Parent


            ' copy messages only on the sd card
            CopyDirMessagesOnly(source, dest)
            ' Project.zip goes in the card root next to LOOPPRJ.BLP, where Load looks for it.
            Dim newProjectZipFullPath As String = Path.Combine(dest.FullName, "Project.zip")

            Try
                ' Create the zip and include the directory itself in the archive
                Using projectArchive = ZipFile.Open(newProjectZipFullPath, ZipArchiveMode.Create)
                    ' Add directories (ensure they end with a slash)
                    For Each dirPath In Directory.GetDirectories(projectDir.FullName, "*", SearchOption.AllDirectories)
                        ' Entry names are relative to the project folder, with forward slashes and
                        ' a trailing slash: C:\P\R1\messages becomes "R1/messages/".
                        Dim entryName = dirPath.Substring(projectDir.FullName.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c) & "/"
                        projectArchive.CreateEntry(entryName) ' Create directory entries explicitly
                    Next

                    ' Add files
                    For Each filePath In Directory.GetFiles(projectDir.FullName, "*.*", SearchOption.AllDirectories)
                        ' A file locked by another process throws IOException and is left out of
                        ' the archive, while the other files are still added.
                        Try
                            Dim entryPath = filePath.Substring(projectDir.FullName.Length + 1)
                            entryPath = entryPath.Replace(Path.DirectorySeparatorChar, "/"c)
                            Console.WriteLine("Adding to zip: " & entryPath)
                            projectArchive.CreateEntryFromFile(filePath, entryPath)
                        Catch ex As IOException
                            ' Handle file in use exception by skipping the file
                            Console.WriteLine($"Skipping locked file: {filePath}")
                        End Try
                    Next

                    ' Create racks.json and add to the zip
                    Try
                        ' Lists the Id and display name of every plant in the project. Load uses
                        ' this list to find each rack's folder inside the archive by Id.
                        Dim racksData As New List(Of Object)()

                        ' Iterate through the plant list and create the entries manually
                        For Each rackItem As plant.tPLANT In Funzioni.ProjMan.get_plant_list()
                            racksData.Add(New With {
                     .Id = rackItem.Id,
                     .Name = rackItem.GetName
                     })
                        Next

                        ' Serialize the data to JSON
                        Dim racksJson As String = JsonConvert.SerializeObject(racksData)
                        ' Written under a fixed temp name, added to the archive, then deleted. A
                        ' failure here is only written to the console, so Project.zip can lack
                        ' racks.json, and Load then stops with its racks.json error.
                        Dim racksFilePath As String = Path.Combine(Path.GetTempPath, "racks.json")
                        File.WriteAllText(racksFilePath, racksJson)
                        projectArchive.CreateEntryFromFile(racksFilePath, "racks.json")
                        File.Delete(racksFilePath) ' Clean up temporary file
                    Catch ex As Exception
                        Console.WriteLine("Failed to create racks.json: " & ex.Message)
                    End Try
                End Using

                Console.WriteLine($"Zip created at: {newProjectZipFullPath}")
            Catch ex As Exception
                Console.WriteLine($"Error creating zip: {ex.Message}")
                Throw
            End Try
            ' Find the 'messages' folders on the destination
            Dim messagesFolder As New List(Of DirectoryInfo)

            ' A master rack scans every folder on the card for folders named messages, ignoring
            ' case; otherwise only the first such folder at the top level is taken.
            If isMaster Then
                ' Recursively search for the 'messages' folder in all subdirectories
                For Each subDir As DirectoryInfo In dest.GetDirectories("*", SearchOption.AllDirectories)
                    If subDir.Name.ToLower = "messages" Then
                        messagesFolder.Add(subDir)
                    End If
                Next
            Else
                ' Look for the 'messages' folder in the top-level subdirectory
                For Each subDir As DirectoryInfo In dest.GetDirectories("*", SearchOption.TopDirectoryOnly)
                    If subDir.Name.ToLower = "messages" Then
                        messagesFolder.Add(subDir)
                        Exit For
                    End If
                Next
            End If

            ' Once we have the 'messages' folders, remove unwanted files
            If messagesFolder.Count > 0 Then

                For Each mfolder In messagesFolder
                    For Each file As FileInfo In mfolder.GetFiles("*", SearchOption.AllDirectories)
                        ' Check the file extension and delete if necessary
                        If file.Extension.ToLower() <> ".zac" AndAlso file.Extension.ToLower() <> ".slu" AndAlso file.Extension.ToLower() <> ".conf" Then
                            Try
                                file.Delete()  ' Delete the file
                                Console.WriteLine($"Removed file: {file.FullName}")
                            Catch ex As Exception
                                Console.WriteLine($"Error removing file {file.FullName}: {ex.Message}")
                            End Try
                        End If
                    Next

                Next
            Else
                Console.WriteLine("Messages folder not found.")
            End If
        Catch ex As Exception
            ' Any failure above that was not handled ends here as a warning and is rethrown.
            AlertHelper.Show("Warning", "Error during files copy!".Localize, True, False)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies files, then subfolders through CopySubdir, which calls back into this method. The
    ''' whole tree below dSrc is copied, except files with an excluded extension.
    ''' </summary>
    Public Sub CopyDir(dSrc As DirectoryInfo, dDest As DirectoryInfo, Excluded As List(Of String))

        CopyFiles(dSrc, dDest, Excluded)
        CopySubdir(dSrc, dDest, Excluded)

    End Sub
    ''' <summary>
    ''' Only a messages folder directly under dSrc is copied, matched ignoring case. It always goes
    ''' to a folder named "messages" under dDest; if dSrc has no such folder, nothing happens.
    ''' </summary>
    Public Sub CopyDirMessagesOnly(dSrc As DirectoryInfo, dDest As DirectoryInfo)
        Dim messagesSubdir = dSrc.GetDirectories.FirstOrDefault(Function(d) d.Name.ToLower = "messages")
        If messagesSubdir IsNot Nothing Then

            ' Create the destination "messages" folder
            Dim messagesDestPath As String = IO.Path.Combine(dDest.FullName, "messages")
            Directory.CreateDirectory(messagesDestPath)

            ' Recursively copy all files and subfolders from the source "messages" folder to the destination
            CopyAllFiles(messagesSubdir, New DirectoryInfo(messagesDestPath))
        End If
    End Sub

    ''' <summary>
    ''' Overwrites files with the same name and recreates the subfolder structure at every level.
    ''' </summary>
    Private Sub CopyAllFiles(srcDir As DirectoryInfo, destDir As DirectoryInfo)
        ' Copy all files recursively
        For Each srcFile As FileInfo In srcDir.GetFiles()
            File.Copy(srcFile.FullName, IO.Path.Combine(destDir.FullName, srcFile.Name), True)
        Next

        ' Recursively copy subdirectories
        For Each subDir As DirectoryInfo In srcDir.GetDirectories()
            Dim subDestPath As String = IO.Path.Combine(destDir.FullName, subDir.Name)
            Directory.CreateDirectory(subDestPath)
            CopyAllFiles(subDir, New DirectoryInfo(subDestPath))
        Next
    End Sub
    Public Sub CopySubdir(dSrc As DirectoryInfo, dDest As DirectoryInfo, Excluded As List(Of String))
        For Each D As DirectoryInfo In dSrc.EnumerateDirectories()
            ' CreateSubdirectory does nothing to a folder that already exists, so repeated copies
            ' merge into it.
            dDest.CreateSubdirectory(D.Name)
            Dim SaveD = New DirectoryInfo(IO.Path.Combine(dDest.FullName, D.Name))
            CopyDir(D, SaveD, Excluded)
        Next
    End Sub
    Public Sub CopyFiles(dSrc As DirectoryInfo, dDest As DirectoryInfo, Excluded As List(Of String))
        For Each F As FileInfo In dSrc.EnumerateFiles()
            Dim IsExc As Boolean = False
            For Each Exc As String In Excluded
                ' The match is case-sensitive and includes the dot: ".tmp" excludes "a.tmp" but
                ' not "a.TMP" or "a.tmp.bak". Files that are not excluded overwrite existing
                ' copies.
                If F.Extension = Exc Then
                    IsExc = True
                    Exit For
                End If
            Next
            If IsExc = False Then
                File.Copy(F.FullName, IO.Path.Combine(dDest.FullName, F.Name), True)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Picks the smallest unit in which the value is at most 999, then shows three significant
    ''' digits. 999 gives "999 bytes", 1000 gives "0.98 KB", 1536 gives "1.50 KB" and 157286400
    ''' gives "150 MB". The decimal separator follows the current culture.
    ''' </summary>
    Public Function FormatBytes(ByVal num_bytes As Double) As String
        If num_bytes <= 999 Then
            FormatBytes = Format$(num_bytes, "0") & " bytes"
        ElseIf num_bytes <= 999.0 * 1024 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1024) & " KB"
        ElseIf num_bytes <= 999.0 * 1048576 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1048576) & " MB"
        ElseIf num_bytes <= 999.0 * 1073741824 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1073741824) & " GB"
        Else
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1099511627776) & " TB"
        End If
    End Function

    ''' <summary>
    ''' Values of 100 or more are rounded to a whole number by CInt, which rounds halves to the even
    ''' neighbour (150.5 shows as 150). Values from 10 to below 100 get one decimal, and smaller
    ''' values get two.
    ''' </summary>
    Private Function ThreeNonZeroDigits(ByVal value As Double) As String
        If value >= 100 Then
            Return Format$(CInt(value), "") ' No digits after the decimal.
        ElseIf value >= 10 Then
            Return Format$(value, "0.0") ' One digit after the decimal.
        Else
            Return Format$(value, "0.00") ' Two digits after the decimal.
        End If
    End Function
End Module
