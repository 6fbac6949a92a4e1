Imports System.IO
Imports TORVEREX
Imports TORVEREX.header
Imports TORVEREX.plant
Imports TORVEREX.ecu
Imports TORVEREX.slu

Public Class PlantCompiler

    ''' <summary>
    ''' Raised once per finished step with a LogInfo kind and a localized text, so a listener can
    ''' show progress; errors use LogInfo.ProcedureError.
    ''' </summary>
    Public Event Increase(icon As LogInfo, desc As String)
    ''' <summary>
    ''' Raised with True when Execute finishes every step, and with False on the missing-zone exits
    ''' or on any exception; a cancelled run returns without raising it.
    ''' </summary>
    Public Event Done(state As Boolean, plantName As String)
    ''' <summary>
    ''' Set by Execute and read afterwards by AddLoopEntry and UpdateListaBinari, so those two need
    ''' a prior Execute call or they work on Nothing.
    ''' </summary>
    Dim _plant As tPLANT

    ''' <summary>
    ''' Runs fixed steps in order: check zones, clear the shared tables, analyze host modules,
    ''' analyze each ECU, analyze keypads, the system and the address book, write the .bin files,
    ''' then load them back into the plant; a cancellation check sits between almost every step.
    ''' </summary>
    Public Sub Execute(plant As tPLANT)
        ' Cancelled before anything starts, so _plant stays as it was and neither event is raised.
        If DownloadCancellationManager.IsCancellationRequested Then
            Return
        End If
        _plant = plant

        ' The master plant always gets loop id 1 and every other plant takes its own Id.
        If _plant.IsMaster Then
            _plant.plant_slu.slu_loop_id = 1
        Else
            _plant.plant_slu.slu_loop_id = _plant.Id
        End If

        ' All tables for this plant go into a "bin" subfolder of the plant's path.
        Dim binPath As String = Path.Combine(_plant.GetPathName, "bin")

        ' The save methods and UpdateListaBinari build file names from this shared folder, so it
        ' must be set before any of them run.
        TORVEREX.Funzioni.binDIR = New DirectoryInfo(binPath)

        ' Each sub-compiler gets the plant before any analysis uses it.
        compilerKBD.SetPlant(plant)
        compilerLIB.SetPlant(plant)
        compilerSLOT.SetPlant(plant)
        compilerSYSTEM.SetPlant(plant)

        Try


            RaiseEvent Increase(LogInfo.ProcedureStart, plant.GetName & " " & "compiling".Localize)
            RaiseEvent Increase(LogInfo.ProcedureStart, "Initialization".Localize)

            ' With several plants, a non-master plant (Id other than 1) with no zones is treated
            ' as an error: the throw goes to the Catch, which logs, raises Done(False) and
            ' rethrows to the caller.
            If Funzioni.ProjMan.get_plant_list.Count > 1 Then
                If plant.Id <> 1 AndAlso Not Funzioni.ProjMan.ProjectHasZAC(plant.Id) Then
                    RaiseEvent Increase(LogInfo.ProcedureError, "No zones in " & plant.GetName.Localize)
                    Throw New Exception
                End If
            ElseIf Funzioni.ProjMan.get_plant_list.Count = 1 Then
                ' With a single plant, having no zones ends the run quietly: Done(False) is raised
                ' and no exception reaches the caller.
                If Not Funzioni.ProjMan.ProjectHasZAC(plant.Id) Then
                    RaiseEvent Increase(LogInfo.ProcedureError, "No zones in " & plant.GetName.Localize)
                    RaiseEvent Done(False, plant.GetName)
                    Exit Sub
                End If
            End If

            ' analyzing Host Slu

            initTABLES()

            ' The folder must exist before the save methods delete and write files in it; Create
            ' leaves an existing folder as it is.
            Funzioni.binDIR.Create()
            ' Takes the text before the first ":" as the address, so "3:1" gives 3; text that is
            ' not a number from 0 to 255 throws, and the Catch handles it.
            Dim cod_slu As Byte = CByte(DEFAULT_SLU_ADDRESS.Split(Convert.ToChar(":"))(0))

            ' From here on, cancelling returns at once: tables already built stay in memory and no
            ' Done is raised.
            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If


            ' Each analyze call returns False on failure, and that is turned into an exception so
            ' the shared Catch reports it.
            If Not compilerSYSTEM.analyzeMANUALMSG(_plant.plant_slu, cod_slu) Then
                Throw New Exception("Error during analyzeMANUALMSG analysis")
            End If

            ' Host modules are analyzed in the order zones, MML, MIU, before any ECU, so their
            ' entries come first in the shared tables.
            If Not compilerSLOT.analyzeZAC(_plant.plant_slu.get_zacs(), cod_slu) Then
                Throw New Exception("Error during ZAC analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "MZA/AB " & "analysis".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            If Not compilerSLOT.analyzeMML(_plant.plant_slu.get_mmls(), cod_slu) Then
                Throw New Exception("Error during MML analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "MML " & "analysis".Localize)

            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            If Not compilerSLOT.analyzeMIU(_plant.plant_slu.get_mius(), cod_slu) Then
                Throw New Exception("Error during MIU analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "MIU " & "analysis".Localize)

            ' Each ECU adds its own zones, MIUs and MMLs in that order, after the host modules,
            ' with a progress event for each.
            For Each ecu As tECU In _plant.lista_ecu
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                If Not compilerSLOT.analyzeZAC(ecu.zacs, cod_slu) Then
                    Throw New Exception("Error during zac analysis")
                End If
                RaiseEvent Increase(LogInfo.ProcedureDone, "MZA/AB-EV8Z " & "analysis".Localize)

                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                If Not compilerSLOT.analyzeMIU(ecu.get_mius(), cod_slu) Then
                    Throw New Exception("Error during MIU analysis")
                End If
                RaiseEvent Increase(LogInfo.ProcedureDone, "MIU-EV8Z " & "analysis".Localize)


                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                If Not compilerSLOT.analyzeMML(ecu.mmls, cod_slu) Then
                    Throw New Exception("Error during MML analysis")
                End If
                RaiseEvent Increase(LogInfo.ProcedureDone, "MML-EV8Z " & "analysis".Localize)
            Next


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            ' Keypads, system settings and the address book are analyzed only after all loop
            ' modules, ahead of any table being written.
            If Not compilerKBD.analyzeKBD(_plant.tastiere, cod_slu) Then
                Throw New Exception("Error during KBD analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "Keyboards".Localize & " " & "analysis".Localize)

            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            If Not compilerSYSTEM.analyzeSLU(_plant.plant_slu, cod_slu) Then
                Throw New Exception("Error during slu analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "System".Localize & " " & "analysis".Localize)

            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            ' The address book takes the project-wide entries, together with this plant and
            ' whether it is the master.
            If Not compilerSYSTEM.analyzeDAB(Funzioni.ProjMan.get_dab_entries(), _plant, _plant.IsMaster) Then
                Throw New Exception("Error during DAB analysis")
            End If
            RaiseEvent Increase(LogInfo.ProcedureDone, "Address book".Localize & " " & "analysis".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            ' Tables are written in the order PE, ADDR, SRC, SLU, SLOTS, KBD, DAB.
            saveHEXPEX()
            RaiseEvent Increase(LogInfo.ProcedureDone, "PE" & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXADDR()
            RaiseEvent Increase(LogInfo.ProcedureDone, "DI" & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXSRC()
            ' Reloads the plant's binary lists straight after the SRC table is written.
            UpdateListaBinari()

            RaiseEvent Increase(LogInfo.ProcedureDone, "Events".Localize & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXSLU()
            RaiseEvent Increase(LogInfo.ProcedureDone, "System".Localize & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXSLOT()
            RaiseEvent Increase(LogInfo.ProcedureDone, "SLOT" & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXKBD()
            RaiseEvent Increase(LogInfo.ProcedureDone, "KBD" & " " & "table compilation".Localize)


            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            saveHEXDAB()
            RaiseEvent Increase(LogInfo.ProcedureDone, "Address book".Localize & " " & "analysis".Localize)

            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            ' Finally the tables are loaded into the plant model, ready for download to the
            ' devices.
            _plant.fillPE(binPath)
            _plant.fillADDR(binPath)
            _plant.fillSRC(binPath)
            _plant.fillDAB(binPath)

            ' The new system table replaces the one read before, as the four lists above are replaced.
            _plant.file_slu.Clear()
            _plant.fillSLU(binPath)


            RaiseEvent Done(True, _plant.GetName)
        Catch ex As Exception
            ' Logs the message, reports failure through Done and rethrows, so the caller still
            ' sees the exception.
            LoggerHelper.LogError(ex.Message)
            RaiseEvent Done(False, _plant.GetName)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Empties every shared table before a run, so entries from an earlier plant or run don't carry
    ''' over into the new output.
    ''' </summary>
    Sub initTABLES()
        'svuoto le tavole
        compilerLIB.tablePE.Clear()
        compilerLIB.tableADDR.Clear()
        compilerLIB.tableDAB.Clear()
        compilerLIB.tableSRC = New List(Of Byte())
        compilerLIB.tableSRC.Clear()
        compilerLIB.tableKBD = New Byte() {}
        compilerLIB.tableSLU = New Byte() {}
        compilerLIB.tableSLOTS = New Byte() {}
    End Sub

    ''' <summary>
    ''' Joins every ADDR entry into one byte array in table order, so an entry's index follows from
    ''' its position, and writes it as tabADDR.bin.
    ''' </summary>
    Sub saveHEXADDR()
        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableADDR.txt")
        Dim a As Byte()
        Dim t As Byte() = New Byte() {}
        For i = 0 To tableADDR.Count - 1
            a = tableADDR(i)
            t = ArrayConcat(t, a)
        Next
        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabADDR.bin", t)
    End Sub


    ''' <summary>
    ''' Writes each PE entry as a hex text row in tablePE.txt, deleted first because AppendAllText
    ''' would otherwise append to the old content, and joins all entries into tabPE.bin.
    ''' </summary>
    Sub saveHEXPEX()

        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tablePE.txt")
        Dim a As Byte()
        Dim t As Byte() = New Byte() {}
        For i = 0 To tablePE.Count - 1
            a = tablePE(i)
            System.IO.File.AppendAllText(Funzioni.binDIR.FullName + "\tablePE.txt", txtBYTEROW(32, a))
            t = ArrayConcat(t, a)
        Next

        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabPE.bin", t)
    End Sub


    'aggiunge nuovi pe  src dab e mappa in addr
    Public Sub AddLoopEntry()
        Try
            Dim tabSRC = _plant.file_src
            Dim tabPE = _plant.file_pe
            Dim tabADDR = _plant.file_addr
            Dim tabDAB = _plant.file_dab
            Dim PEBin As Byte()
            Dim mySrc As Byte()
            Dim DABBin As Byte()
            Dim DIBin As Byte()
            Dim new_pe(1) As Byte
            Dim ix_pe(1) As Byte
            Dim ix_addr(1) As Byte
            Dim s(1) As Byte
            Dim a, t As Short
            Dim new_di As Boolean = False
            Dim z As Integer
            Dim index2 As Short = 0

            'SRC
            If tabSRC.Count > 0 Then
                For i = 0 To tabSRC.Count - 1
                    mySrc = tabSRC(i)
                    ' Bytes 6-7 hold the entry's PE index as a little-endian Short, for example
                    ' 0x05,0x00 gives 5; that PE is appended and the index is set to its new
                    ' position.
                    If mySrc(1) = 6 Then

                        'devo leggere il contenuto del PE associato dentro tablePE_new e aggiornare l'indice se aggiunto nuovo
                        s(0) = mySrc(6)
                        s(1) = mySrc(7)
                        a = BitConverter.ToInt16(s, 0)
                        PEBin = tabPE(a)
                        tablePE.Add(PEBin)
                        ix_pe = BitConverter.GetBytes(CShort(tablePE.Count - 1)) ' <--- nuovo indice
                        mySrc(6) = ix_pe(0)
                        mySrc(7) = ix_pe(1)


                        'DI
                        ix_addr(0) = mySrc(8)
                        ix_addr(1) = mySrc(9)
                        ' Bytes 8-9 both equal to 255 mean no ADDR entry, so such entries keep
                        ' their bytes and skip the lookup.
                        If ix_addr(0) = 255 And ix_addr(1) = 255 Then
                            t = -1
                        Else
                            t = BitConverter.ToInt16(ix_addr, 0)
                        End If
                        If (t > -1) Then
                            DIBin = tabADDR(t)

                            'devo leggere il contenuto del DI associato dentro tableDI_new e aggiornare l'indice se aggiunto nuovo

                            For j = 0 To tableADDR.Count - 1
                                Dim elementAddr As Byte() = tableADDR(j)
                                Dim count As Integer = 0
                                new_di = False
                                For z = 0 To elementAddr.Count - 1
                                    If elementAddr(z) = DIBin(z) Then
                                        count += 1
                                    End If
                                Next

                                If count = 32 Then
                                    index2 = CShort(j)
                                    new_di = True
                                    Exit For
                                End If
                            Next

                            ' With no match, the ADDR entry is appended and bytes 8-9 get its new
                            ' last index; with a match, they point to the existing copy, so
                            ' identical entries are stored once.
                            If new_di = False Then
                                tableADDR.Add(DIBin)
                                ix_addr = BitConverter.GetBytes(CShort(tableADDR.Count - 1)) ' <--- nuovo indice
                                mySrc(8) = ix_addr(0)
                                mySrc(9) = ix_addr(1)
                            Else
                                ix_addr = BitConverter.GetBytes(index2) ' <--- vecchio indice
                                mySrc(8) = ix_addr(0)
                                mySrc(9) = ix_addr(1)
                            End If
                        End If
                        ' Only the SRC entries that pass the byte 1 check above are added; the
                        ' others are skipped.
                        tableSRC.Add(mySrc)
                    End If
                Next

            End If

            'DAB
            If tabDAB.Count > 0 Then
                For i = 0 To tabDAB.Count - 1
                    DABBin = tabDAB(i)

                    'devo leggere il contenuto del DI associato dentro tableDI_new e aggiornare l'indice se aggiunto nuovo
                    new_pe(0) = DABBin(0)
                    new_pe(1) = DABBin(1)
                    a = BitConverter.ToInt16(new_pe, 0)
                    If a > 0 Then
                        ix_addr(0) = DABBin(2)
                        ix_addr(1) = DABBin(3)
                        If ix_addr(0) = 255 And ix_addr(1) = 255 Then
                            t = -1
                        Else
                            t = BitConverter.ToInt16(ix_addr, 0)
                        End If
                        If (t > -1) Then
                            DIBin = tabADDR(t)

                            'devo leggere il contenuto del DI associato dentro tableDI_new e aggiornare l'indice se aggiunto nuovo

                            For j = 0 To tableADDR.Count - 1
                                Dim elementAddr As Byte() = tableADDR(j)
                                Dim count As Integer = 0
                                new_di = False
                                For z = 0 To elementAddr.Count - 1
                                    If elementAddr(z) = DIBin(z) Then
                                        count += 1
                                    End If
                                Next

                                If count = 32 Then
                                    index2 = CShort(j)
                                    new_di = True
                                    Exit For
                                End If
                            Next

                            If new_di = False Then
                                tableADDR.Add(DIBin)
                                ix_addr = BitConverter.GetBytes(CShort(tableADDR.Count - 1)) ' <--- nuovo indice
                                DABBin(2) = ix_addr(0)
                                DABBin(3) = ix_addr(1)
                            Else
                                ix_addr = BitConverter.GetBytes(index2) ' <--- vecchio indice
                                DABBin(2) = ix_addr(0)
                                DABBin(3) = ix_addr(1)
                            End If
                        End If
                        ' Replaces position i of the shared DAB table, so that table must already
                        ' hold at least as many entries as the plant's DAB list.
                        tableDAB(i) = DABBin
                    End If
                Next
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while AddLoopEntry :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the plant's binary lists, then fills them again from the written PE, ADDR, SRC and
    ''' DAB files in binDIR.
    ''' </summary>
    Sub UpdateListaBinari()
        _plant.initListBinary()
        _plant.fillPE(Funzioni.binDIR.FullName + "\tabPE.bin")
        _plant.fillADDR(Funzioni.binDIR.FullName + "\tabADDR.bin")
        _plant.fillSRC(Funzioni.binDIR.FullName + "\tabSRC.bin")
        _plant.fillDAB(Funzioni.binDIR.FullName + "\tabDAB.bin")
    End Sub

    ''' <summary>
    ''' Joins the DAB entries in order into tabDAB.bin.
    ''' </summary>
    Sub saveHEXDAB()

        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableDAB.txt")
        Dim a As Byte()
        Dim t As Byte() = New Byte() {}
        For i = 0 To tableDAB.Count - 1
            a = tableDAB(i)
            t = ArrayConcat(t, a)
        Next

        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabDAB.bin", t)
    End Sub

    ''' <summary>
    ''' The SLOTS and SLU tables are single byte arrays written as they are; their text dumps use 32
    ''' and 204 bytes per line.
    ''' </summary>
    Sub saveHEXSLOT()

        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableSLOTS.txt")

        Dim t As Byte() = tableSLOTS
        System.IO.File.AppendAllText(Funzioni.binDIR.FullName + "\tableSLOTS.txt", txtBYTEROW(32, tableSLOTS))

        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabSLOTS.bin", t)
    End Sub

    Sub saveHEXSLU()

        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableSLU.txt")

        Dim t As Byte() = tableSLU
        System.IO.File.AppendAllText(Funzioni.binDIR.FullName + "\tableSLU.txt", txtBYTEROW(204, tableSLU))

        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabSLU.bin", t)
    End Sub

    ''' <summary>
    ''' KBD gets only a binary file; the text file is deleted.
    ''' </summary>
    Sub saveHEXKBD()
        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableKBD.txt")
        Dim t As Byte() = tableKBD
        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabKBD.bin", t)
    End Sub

    ''' <summary>
    ''' Joins the SRC entries in table order into tabSRC.bin.
    ''' </summary>
    Sub saveHEXSRC()

        System.IO.File.Delete(Funzioni.binDIR.FullName + "\tableSRC.txt")
        Dim a As Byte()
        Dim t As Byte() = New Byte() {}
        For i = 0 To tableSRC.Count - 1
            a = tableSRC(i)
            t = ArrayConcat(t, a)
        Next

        System.IO.File.WriteAllBytes(Funzioni.binDIR.FullName + "\tabSRC.bin", t)
    End Sub

    ''' <summary>
    ''' Formats bytes as two-digit uppercase hex with a line break after every j bytes, for example
    ''' 10 becomes "0A"; a final line break is always added, so 64 bytes with j = 32 give two lines
    ''' followed by an empty line.
    ''' </summary>
    Public Function txtBYTEROW(ByVal j As Integer, ByVal row As Byte()) As String
        Dim myTxt As String = ""
        Dim n As Integer = j
        For i = 0 To row.Length - 1
            n = n - 1
            myTxt = myTxt & Hex(row(i)).PadLeft(2, Convert.ToChar("0"))
            If n = 0 Then
                myTxt = myTxt & ControlChars.NewLine
                n = j
            End If
        Next
        Return myTxt + ControlChars.NewLine
    End Function

End Class
