Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Newtonsoft.Json
Imports TORVEREX

''' <summary>
''' Drives one plant download over USB. Execute queries the panel options, saves the panel-reported
''' ID into the project, optionally writes the zipped plant archive to the SD card, then sends the
''' compiled tables. It checks DownloadCancellationManager between steps. Progress reaches the UI
''' only through AddLog, alerts and flyouts. Project state comes from the shared Funzioni.ProjMan,
''' and device I/O goes through Funzioni.UsbManager, whose usb_rx_data holds the reply to the last
''' command.
''' </summary>
Class SendPlantToDevice

    ''' <summary>
    ''' Raised with an icon kind and a localized message at each visible step, so a listener can
    ''' build a running log of the download.
    ''' </summary>
    Public Event AddLog(iconkey As LoggerHelper.Info, message As String)

    ''' <summary>
    ''' Main method to send the plant to the device.
    ''' </summary>
    Public Sub [Execute]()

        ' Any exception escaping the steps below lands in the Catch, which records a
        ' failed-download event and shows the message in a flyout instead of rethrowing.
        Try

            ' A cancelled download returns silently at each of these checks: no alert, no
            ' telemetry and no project save beyond what already ran.
            If DownloadCancellationManager.IsCancellationRequested Then Return

            ' ask_options reports its own USB errors through alerts and AddLog and returns
            ' nothing, so the steps below run whatever it found.
            ask_options()

            Dim outscomma As String
            Dim sector As Object

            RaiseEvent AddLog(LoggerHelper.Info.Warning, "Project compiled - starting program".Localize())

            Dim success As Boolean = True

            sector = Nothing

            If DownloadCancellationManager.IsCancellationRequested Then Return
            ' Both commands must return 0 before the reply is read; if either fails, the ID is not
            ' stored and the project is not saved, but programming still goes on below.
            If Funzioni.UsbManager.send_to_usb(61, Nothing) = 0 Then
                If DownloadCancellationManager.IsCancellationRequested Then Return
                If Funzioni.UsbManager.send_to_usb(62, Nothing) = 0 Then
                    ' The first four bytes of the reply to command 62 are read as a UInt32 in the
                    ' machine's byte order; this value becomes the plant's UId in
                    ' UpdateXmlProject.
                    sector = BitConverter.ToUInt32(Funzioni.UsbManager.get_usb_rx_data(), 0)
                    If sector IsNot Nothing Then
                        Dim plantName As String = String.Empty
                        If Funzioni.ProjMan IsNot Nothing Then
                            plantName = Funzioni.ProjMan.impianto_da_programmare
                        End If
                        ' Stopping here with a warning is the only path where a missing plant name
                        ' ends the download before any SD card or table transfer.
                        If String.IsNullOrEmpty(plantName) Then
                            FlyoutMessageHelper.Show("Error", "No plant selected!".Localize(), FlyoutMessageHelper.FlyoutMessageType.Warning)
                            Exit Sub
                        End If
                        Dim current_plant = Funzioni.ProjMan.get_plant_list().FirstOrDefault(Function(p) p.GetName = plantName)
                        ' The ID is saved only when a plant with the selected name is found in
                        ' plant_list; otherwise the download continues without updating the
                        ' project.
                        If current_plant.GetName IsNot Nothing Then
                            UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadStarted.GetDescription, New Dictionary(Of String, String) From {
                                {"PlantName", plantName},
                                {"ProjectType", current_plant.GetInfo().projectType.ToString()},
                                {"FirmwareVersion", current_plant.GetInfo().FirmwareVersion},
                                {"IsMaster", current_plant.IsMaster}
                            })
                            UpdateXmlProject(current_plant.Id, sector)
                        End If
                    End If
                End If
            End If


            If DownloadCancellationManager.IsCancellationRequested Then Return

            ' From here the plant is looked up again by name, so the telemetry and the firmware
            ' check below use whatever get_plant_from_name returns for impianto_da_programmare.
            Dim programmedPlantName As String = Funzioni.ProjMan.impianto_da_programmare
            Dim programmedPlant = Funzioni.ProjMan.get_plant_from_name(programmedPlantName)
            Dim info = programmedPlant.GetInfo
            Dim firmwareVersion = info.FirmwareVersion
            ' The enum is kept as its numeric text, for example "2", and each telemetry call
            ' converts it back with CType so the event shows the enum name.
            Dim projectTypeStr As String = CInt(info.projectType)
            ' If command 49 does not return 0, success stays True and the SD card step is skipped
            ' entirely, so the tables are still sent.
            If Funzioni.UsbManager.send_to_usb(49, Nothing) = 0 Then

                If Funzioni.UsbManager.send_to_usb(50, Nothing) = 0 Then
                    ' The archive is skipped only when the firmware string equals this exact
                    ' literal; any other text, including an empty one, triggers sendZipFile.
                    If firmwareVersion <> "<1.2.X" Then
                        success = Me.sendZipFile()
                    End If
                Else
                    ' Command 50 failing is reported to the user as a missing SD card, and the
                    ' table transfer below is then skipped.
                    success = False
                    UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadFailed.GetDescription, New Dictionary(Of String, String) From {
                         {"PlantName", programmedPlantName},
                         {"ProjectType", CType(projectTypeStr, TORVEREX.ProjectInfoModule.ProjectType).ToString()},
                         {"FirmwareVersion", firmwareVersion},
                         {"IsMaster", Funzioni.ProjMan.get_plant_from_name(programmedPlantName).IsMaster}
                     })
                    FlyoutMessageHelper.Show("Error", "SDCARD not found! create the sdcard and insert it before programming the system.".Localize(), FlyoutMessageHelper.FlyoutMessageType.Warning)

                End If

            End If

            If DownloadCancellationManager.IsCancellationRequested Then Return

            If success Then
                ' program returns "OK" when every table was stored, the label of the first table
                ' that failed, or "FAIL" when the plant folder was not found or the download was
                ' cancelled.
                outscomma = program()

                If DownloadCancellationManager.IsCancellationRequested Then Return

                ' Success is decided by a substring match on the result of program, so only a
                ' result containing "OK" counts as programmed.
                If outscomma IsNot Nothing AndAlso outscomma.Contains("OK") Then
                    UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadCompleted.GetDescription, New Dictionary(Of String, String) From {
                         {"PlantName", programmedPlantName},
                         {"ProjectType", CType(projectTypeStr, TORVEREX.ProjectInfoModule.ProjectType).ToString()},
                         {"FirmwareVersion", firmwareVersion},
                         {"IsMaster", Funzioni.ProjMan.get_plant_from_name(programmedPlantName).IsMaster}
                     })
                    AlertHelper.Show("success", "Successfully programmed!".Localize(), True, False)
                    RaiseEvent AddLog(LoggerHelper.Info.Information, "Successfully programmed!".Localize())
                Else
                    UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadFailed.GetDescription, New Dictionary(Of String, String) From {
                     {"PlantName", programmedPlantName},
                     {"ProjectType", CType(projectTypeStr, TORVEREX.ProjectInfoModule.ProjectType).ToString()},
                     {"FirmwareVersion", firmwareVersion},
                     {"IsMaster", Funzioni.ProjMan.get_plant_from_name(programmedPlantName).IsMaster}
                      })
                    AlertHelper.Show("Error", "Error during USB programming".Localize(), True, False)
                    RaiseEvent AddLog(LoggerHelper.Info.Error, "Error during USB programming".Localize())
                End If
            Else
                ' This branch covers both a failed SD card step and a failed archive write or
                ' checksum check in sendZipFile.
                UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadFailed.GetDescription, New Dictionary(Of String, String) From {
                     {"PlantName", programmedPlantName},
                     {"ProjectType", CType(projectTypeStr, TORVEREX.ProjectInfoModule.ProjectType).ToString()},
                     {"FirmwareVersion", firmwareVersion},
                     {"IsMaster", Funzioni.ProjMan.get_plant_from_name(programmedPlantName).IsMaster}
                      })
                AlertHelper.Show("Error", "Error during USB programming".Localize(), True, False)
                RaiseEvent AddLog(LoggerHelper.Info.Error, "Error during USB programming".Localize())
            End If
        Catch ex As Exception
            ' The exception is tracked with an operation tag, and a separate failure event without
            ' properties is sent so failed downloads are counted the same way as in the branches
            ' above.
            UsageTelemetry.Current.TrackException(ex, New Dictionary(Of String, String) From {{"Operation", "PlantProgramming"}})
            UsageTelemetry.Current.TrackEvent(TelemetryExtensions.TelemetryEvent.PlantDownloadFailed.GetDescription, Nothing)
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in execute: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Sub

    Public Event PlantCompileDone(status As Boolean, plantName As String)

    ''' <summary>
    ''' Finds the plant by Id, sets its UId from the panel reply, stores the updated element back at
    ''' the same index, and rewrites the whole project file so the ID persists.
    ''' </summary>
    Private Sub UpdateXmlProject(plantId As Integer, response As UInteger)
        Dim index As Integer = Funzioni.ProjMan.get_plant_list().FindIndex(Function(p) p.Id = plantId)
        Dim current_plant As plant.tPLANT = Funzioni.ProjMan.get_plant_list()(index)
        current_plant.SetUId(response)
        ' Writing the element back into plant_list is what makes the SetUId change visible in the
        ' list that save_project writes.
        Funzioni.ProjMan.get_plant_list()(index) = current_plant    'Aggiorna le info nella lista 
        Dim xmlplant As plant.tPLANT = Funzioni.ProjMan.get_plant(plantId) 'qua al momento non mi serve
        Funzioni.ProjMan.save_project(Funzioni.projectFILE.FullName)
    End Sub

    ''' <summary>
    ''' Queries the panel's option byte with command 36. The only outcome other callers see is the
    ''' error alert and log entries when the command fails.
    ''' </summary>
    Private Sub ask_options()
        If DownloadCancellationManager.IsCancellationRequested Then Return
        Try
            ' QUESTA PROCEDURA SERVE PER VERIFICARE LE OPZIONI DEL SISTEMA PRIMA DI ESEGUIRE LA PROGRAMMAZIONE
            ' Flash
            ' Temperature
            ' Version
            ' Skin
            ' ------------------------------------------------------------------------------------------------

            Dim result As Boolean = True

            ' Only the first byte of the reply is examined; its eight bits are copied into a local
            ' BitArray one position at a time.
            If Funzioni.UsbManager.send_to_usb(36, Nothing) = 0 Then ' dai target otteniamo un uint16 le < 256 definiscono le capabilities e quelle > 256 le options
                Dim options = Funzioni.UsbManager.get_usb_rx_data()(0)
                Dim bits As BitArray = New BitArray(8, False)

                For b As Integer = 0 To 7
                    If DownloadCancellationManager.IsCancellationRequested Then Return

                    Dim res As Integer = options >> b And -1

                    If res <> 0 Then bits.Set(b, True)

                Next

            Else
                AlertHelper.Show("Error", "System programming impossible! USB connection error!!!".Localize(), True, False)
                RaiseEvent AddLog(LoggerHelper.Info.Error, "System programming impossible! USB connection error!!!".Localize())
                result = False
            End If

            ' result only becomes False when command 36 fails, so a failed query shows two alerts
            ' in a row; Exit Sub then returns to Execute, which keeps going.
            If Not result Then
                AlertHelper.Show("Error", "System programming error".Localize(), True, False)
                RaiseEvent AddLog(LoggerHelper.Info.Error, "System programming error".Localize())
                Exit Sub
            End If

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in ask_options: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Sub


    ''' <summary>
    ''' Checks that every compiled table file exists before sending any of them, so a missing file
    ''' never leaves the panel with only part of the tables. The result is Nothing if the check
    ''' fails or an exception is caught.
    ''' </summary>
    Private Function program() As String

        Dim result As String = Nothing

        Try
            ' The order here is the order in which send_files stores the tables on the panel, and
            ' check_files looks for one .bin file per name in the plant's bin folder.
            Dim checklist() = {"tabSRC", "tabPE", "tabSLOTS", "tabSLU", "tabKBD", "tabADDR", "tabDAB"}

            If Not check_files(checklist) Then
                AlertHelper.Show("Error", "Error on table list".Localize(), True, False)
                RaiseEvent AddLog(LoggerHelper.Info.Error, "Error on table list".Localize())
            Else
                result = send_files(checklist)
                RaiseEvent AddLog(LoggerHelper.Info.Information, "Table list send".Localize())
            End If

            ' A cancellation during the transfer overrides any partial result, so Execute never
            ' reports success for an interrupted send.
            If DownloadCancellationManager.IsCancellationRequested Then
                Return "FAIL"
            Else
                Return result
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in program: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)

        End Try

    End Function

    ''' <summary>
    ''' Builds LOOPPRJ.BLP in the temp folder, clears the old files on the SD card, streams the
    ''' archive in 62-byte blocks, and then compares the size and byte-sum checksum that the panel
    ''' reports with the local ones. Returns False on a failed open, a failed block, a mismatch or
    ''' cancellation.
    ''' </summary>
    Private Function sendZipFile() As Boolean
        ' 62 is the payload size of each full block, so the last partial block is sent with its
        ' own length announcement below.
        Dim byte_block As Integer = 62
        Dim success As Boolean = True
        Dim buffer(byte_block - 1) As Byte
        Dim tempZipPath As String = Path.Combine(Path.GetTempPath(), "LOOPPRJ.BLP")
        ' Deleting first guarantees File.Create starts from an empty file rather than appending to
        ' an older archive.
        If File.Exists(tempZipPath) Then File.Delete(tempZipPath)
        'added block to create json file with rack metadata
        Using zipfs As FileStream = File.Create(tempZipPath)
            ' The archive is finalized when this Using ends, before the file is reopened for
            ' reading; the outer Using then closes the stream left open by the True flag.
            Using archive As New ZipArchive(zipfs, ZipArchiveMode.Create, True)

                Dim selectedRack As List(Of plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
                Dim rackData As New List(Of Object)

                For Each rack In selectedRack
                    rackData.Add(New With {
                                         .Id = rack.Id,
                                         .Name = rack.GetName
                                     })
                Next

                ' The metadata covers every plant in plant_list, not only the one being
                ' programmed, as an indented JSON array of Id and Name pairs.
                Dim jsonString As String = JsonConvert.SerializeObject(rackData, Formatting.Indented)
                Dim jsonEntry As ZipArchiveEntry = archive.CreateEntry("rack_metadata.json")

                Using writer As New StreamWriter(jsonEntry.Open())
                    writer.Write(jsonString)
                End Using

                Dim lastPath As String = Nothing

                ' A plant whose folder is missing is skipped silently; for the others, only the
                ' first *.bpp file found is added, stored under its bare file name.
                For Each rack In selectedRack
                    Dim rack_executable_folder As String = rack.GetPathName
                    If Directory.Exists(rack_executable_folder) Then
                        ' lastPath is the parent directory of the first existing plant folder, and
                        ' it is where the single project file is taken from.
                        If lastPath Is Nothing Then
                            lastPath = Path.GetDirectoryName(rack_executable_folder)
                        End If
                        Dim bppFile As String = Directory.GetFiles(rack_executable_folder, "*.bpp").FirstOrDefault()
                        If Not String.IsNullOrEmpty(bppFile) AndAlso File.Exists(bppFile) Then
                            archive.CreateEntryFromFile(bppFile, Path.GetFileName(bppFile))
                        End If
                    End If
                Next

                ' If no plant folder exists, the archive holds only the metadata entry and no
                ' *.blp file.
                If Not String.IsNullOrEmpty(lastPath) Then
                    Dim projFile As String = Directory.GetFiles(lastPath, "*.blp").FirstOrDefault()
                    If Not String.IsNullOrEmpty(projFile) AndAlso File.Exists(projFile) Then
                        archive.CreateEntryFromFile(projFile, Path.GetFileName(projFile))
                    End If
                End If
            End Using
        End Using

        Try
            If DownloadCancellationManager.IsCancellationRequested Then
                Return False
            Else
                ' A non-zero reply or an exception here is only logged or ignored; the transfer
                ' still goes ahead, as it does for command 52.
                If Funzioni.UsbManager.send_to_usb(51, Nothing) = 0 Then
                    RaiseEvent AddLog(LoggerHelper.Info.Information, "Deleting outdated project file from sdcard...".Localize())
                    RaiseEvent AddLog(LoggerHelper.Info.Information, "OK".Localize())
                End If
            End If
        Catch ex As Exception
            RaiseEvent AddLog(LoggerHelper.Info.Error, String.Format("Error deleting project file: {0}", ex.Message))
        End Try


        Try
            If Funzioni.UsbManager.send_to_usb(52, Nothing) = 0 Then
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return False
                Else
                    RaiseEvent AddLog(LoggerHelper.Info.Information, "Deleting outdated loop file from sdcard...".Localize())
                    RaiseEvent AddLog(LoggerHelper.Info.Information, "OK".Localize())
                End If
            End If
        Catch ex As Exception
            RaiseEvent AddLog(LoggerHelper.Info.Error, String.Format("Error deleting loop file: {0}", ex.Message))
        End Try

        If DownloadCancellationManager.IsCancellationRequested Then
            Return False
        Else
            RaiseEvent AddLog(LoggerHelper.Info.Information, "Writing zip file to sdcard... ".Localize())
            ' The file name is sent as ASCII bytes. A failure clears success, which skips the
            ' block loop and the checksum check, though command 47 is still sent.
            If Funzioni.UsbManager.send_to_usb(41, Encoding.ASCII.GetBytes("LOOPPRJ.BLP")) <> 0 Then
                success = False
                RaiseEvent AddLog(LoggerHelper.Info.Error, "Failed!".Localize())
            End If
        End If

        ' The archive is read back from disk, so what is sent and summed is exactly what
        ' ZipArchive wrote.
        Dim file_to_send As FileStream = File.OpenRead(tempZipPath)
        Try
        Dim total_file_size As Long = file_to_send.Length
        Dim transmitted_bytes As Long = 0
        Dim my_cks32 As UInt32 = 0

        ' Full blocks are sent while at least 62 bytes remain. For a 200-byte file, three blocks
        ' cover 186 bytes and leave 14 for the tail step below.
        While success And (total_file_size - transmitted_bytes >= byte_block)
            If DownloadCancellationManager.IsCancellationRequested Then
                Return False
            End If
            file_to_send.Read(buffer, 0, byte_block)
            For n As Integer = 0 To buffer.Length - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return False
                End If
                ' The checksum is the plain sum of every byte sent, kept in a UInt32, and it is
                ' compared with the value the panel returns from command 56.
                my_cks32 += buffer(n)
            Next
            If Funzioni.UsbManager.send_to_usb_BP(42, buffer) <> 0 Then
                success = False
            End If
            transmitted_bytes += byte_block
        End While

        ' The tail is sent only when bytes remain after the full blocks; a file whose length is a
        ' multiple of 62 skips this step.
        If success And total_file_size - transmitted_bytes > 0 Then
            ReDim buffer(total_file_size - transmitted_bytes - 1)
            file_to_send.Read(buffer, 0, buffer.Length)

            For n As Integer = 0 To buffer.Length - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return False
                End If
                my_cks32 += buffer(n)
            Next

            ' The padding count is sent as decimal ASCII text before the tail. With a 14-byte
            ' tail, 62 - 14 = 48 and the bytes of "48" go out with command 48.
            Dim remeaning_bytes As String = byte_block - buffer.Length
            Funzioni.UsbManager.send_to_usb_techlab(48, Encoding.ASCII.GetBytes(remeaning_bytes))
            Funzioni.UsbManager.send_to_usb_techlab(42, buffer)
            transmitted_bytes += buffer.Length
        End If

        If success Then
            If DownloadCancellationManager.IsCancellationRequested Then
                Return False
            Else
                Dim remote_cks32 As UInt32 = 0
                ' Size is checked first, and the checksum is fetched only on a size match; both
                ' getters return 0 when their command fails, so a failed query fails the check for
                ' a non-empty archive.
                If get_sd_repo_loopPrj_size() = file_to_send.Length Then

                    remote_cks32 = get_sd_repo_loopPrj_cks32()

                    If remote_cks32 <> my_cks32 Then
                        success = False
                        RaiseEvent AddLog(LoggerHelper.Info.Error, "Failed!".Localize())
                    Else
                        RaiseEvent AddLog(LoggerHelper.Info.Information, "OK".Localize())
                    End If
                Else
                    success = False
                    RaiseEvent AddLog(LoggerHelper.Info.Error, "Failed!".Localize())
                End If
            End If
        End If

        ' Command 47 is sent after every transfer that reaches this point, whether the write and
        ' check passed or failed.
        Funzioni.UsbManager.send_to_usb_techlab(47, Nothing)

        Finally
            file_to_send.Close()
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Recupera da device lo stato del file loopPrj in sd-repo 
    ''' </summary>
    ''' <returns>Dimensione del file in bytes 0= file non presente o errore </returns>
    Public Function get_sd_repo_loopPrj_size() As UInt32
        Dim res As UInt32 = 0

        ' Returns the first four reply bytes as a UInt32 after command 54 succeeds; sendZipFile
        ' compares this with the local archive length.
        If Funzioni.UsbManager.send_to_usb(54, Nothing) = 0 Then
            res = BitConverter.ToUInt32(Funzioni.UsbManager.get_usb_rx_data(), 0)
        End If

        Return res
    End Function

    ''' <summary>
    ''' Recupera da device lo stato cks32 del file loopPrj in sd-repo 
    ''' </summary>
    ''' <returns>cks32 del file, 0= file non presente o errore </returns>
    Public Function get_sd_repo_loopPrj_cks32() As UInt32
        Dim res As UInt32 = 0

        ' Same reply handling as the size query, but for command 56; the value is compared with
        ' the local byte sum built in sendZipFile.
        If Funzioni.UsbManager.send_to_usb(56, Nothing) = 0 Then
            res = BitConverter.ToUInt32(Funzioni.UsbManager.get_usb_rx_data(), 0)
        End If

        Return res
    End Function

    ''' <summary>
    ''' Locates the selected plant's folder, sets the panel time, then stores each table file in
    ''' checklist order through store_tab. Stops at the first table that fails and returns its
    ''' label; returns "OK" when all succeed, and "FAIL" when the plant is not found or the download
    ''' is cancelled.
    ''' </summary>
    Public Function send_files(checklist() As String) As String
        Try
            Dim answer As Boolean = True
            Dim outmsg As String = "OK"

            Dim plant_list = Funzioni.ProjMan.get_plant_list()
            Dim plant_to_programm = Funzioni.ProjMan.impianto_da_programmare

            Dim where = ""

            ' The folder is the directory of the first plant whose name matches
            ' impianto_da_programmare; later plants with the same name are ignored.
            For i As Integer = 0 To plant_list.Count - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return "FAIL"
                End If
                If plant_to_programm = plant_list(i).GetName Then
                    where = Path.GetDirectoryName(plant_list(i).FullName)
                    Exit For
                End If
            Next

            If where = "" Then
                ' NON HO TROVATO l'IMPIANTO DA PROGRAMMARE
                Return "FAIL"
            End If

            ' The time is set once, after the plant folder is resolved and before the first table,
            ' so a missing plant returns "FAIL" without touching the panel.
            UsbHelper.SetTime()

            For Each tabname As String In checklist
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return "FAIL"
                End If

                ' The path is built by plain concatenation; with where = "C:\Plants\A" and tabname
                ' "tabSRC" it reads C:\Plants\A\bin\tabSRC.bin.
                Dim fileData() As Byte = IO.File.ReadAllBytes(String.Format(where + "{0}{1}{2}", "\bin\", tabname, ".bin"))

                Dim ret As Boolean

                ' Each name maps to its matching compilerLIB table object; a name with no Case
                ' here leaves ret False, but outmsg stays "OK" and the loop continues.
                Select Case tabname

                    Case "tabSRC"
                        ret = store_tab(compilerLIB.tabSRC, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabSRC.tabLAB
                            Exit For
                        End If
                    Case "tabSLOTS"
                        ret = store_tab(compilerLIB.tabSLOTS, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabSLOTS.tabLAB
                            Exit For
                        End If
                    Case "tabKBD"
                        ret = store_tab(compilerLIB.tabKBD, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabKBD.tabLAB
                            Exit For
                        End If
                    Case "tabADDR"
                        ret = store_tab(compilerLIB.tabADDR, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabADDR.tabLAB
                            Exit For
                        End If
                    Case "tabDAB"
                        ret = store_tab(compilerLIB.tabDAB, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabDAB.tabLAB
                            Exit For
                        End If
                    Case "tabSLU"
                        ret = store_tab(compilerLIB.tabSLU, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabSLU.tabLAB
                            Exit For
                        End If
                    Case "tabPE"
                        ret = store_tab(compilerLIB.tabPE, fileData, True)
                        If Not ret Then
                            outmsg = compilerLIB.tabPE.tabLAB
                            Exit For
                        End If

                End Select


                answer = answer And ret

            Next

            ' A caught exception skips this Return and the function ends with Nothing.
            Return outmsg
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while sending files: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Function

    ''' <summary>
    ''' Sends one table: with eraseFirst, the table's erase command, then each rowLEN-byte row of data
    ''' in its own report with the save command. False at the first failed command or on cancellation.
    ''' </summary>
    Private Function store_tab(table As LoopCompiler.tBINTABLE, data() As Byte, eraseFirst As Boolean) As Boolean
        RaiseEvent AddLog(LoggerHelper.Info.Information, table.tabLAB.Localize())
        If eraseFirst AndAlso Funzioni.UsbManager.send_to_usb(table.cmdERASE, Nothing) <> 0 Then Return False
        For i As Integer = 0 To data.Length - 1 Step table.rowLEN
            If DownloadCancellationManager.IsCancellationRequested Then Return False
            Dim row(Math.Min(table.rowLEN, data.Length - i) - 1) As Byte
            Array.Copy(data, i, row, 0, row.Length)
            If Funzioni.UsbManager.send_to_usb_BP(table.cmdSAVE, row) <> 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the selected plant's folder is found and every table named in
    ''' checklist has a .bin file in its bin subfolder; cancellation or a missing plant gives False,
    ''' and an exception gives the default False.
    ''' </summary>
    Private Function check_files(checklist() As String) As Boolean
        Try
            Dim ans As Boolean = True
            Dim plant_list = Funzioni.ProjMan.get_plant_list()
            Dim where = ""
            Dim plant_to_programm = Funzioni.ProjMan.impianto_da_programmare

            For i As Integer = 0 To plant_list.Count - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return False
                End If
                If plant_to_programm = plant_list(i).GetName Then
                    where = Path.GetDirectoryName(plant_list(i).FullName)
                    Exit For
                End If
            Next

            If where = "" Then
                ' NON HO TROVATO l'IMPIANTO DA PROGRAMMARE
                ans = False
                Return ans
            End If

            ' Every file is checked, even after one is missing, and the AND of all results decides
            ' the answer, so one absent table makes the whole check fail.
            For Each tabname As String In checklist
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return False
                End If
                Dim isex As Boolean = File.Exists(String.Format(where + "{0}{1}{2}", "\bin\", tabname, ".bin"))
                ans = ans And isex
            Next

            Return ans

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred in check_files: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Function


End Class
