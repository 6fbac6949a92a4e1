Imports System.IO
Imports TORVEREX
Imports TORVEREX.CFG
Imports TORVEREX.exec_pack
Imports TORVEREX.Funzioni
Imports TORVEREX.grp
Imports TORVEREX.header
Imports TORVEREX.kbd
Imports TORVEREX.plant
Imports TORVEREX.sel
Imports TORVEREX.Types
Imports TORVEREX.zac
Imports TORVEREX.slu
Imports TORVEREX.ecu
Imports USB_LIB
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports System.Threading


Public Class LoopCompiler

    ''' <summary>
    ''' Each plant in compile gets a fresh PlantCompiler assigned here. Because the field is
    ''' WithEvents, the Handles clauses below follow whichever instance it currently holds, so
    ''' Increase and Done from that plant's compile are re-raised by this class.
    ''' </summary>
    Dim WithEvents _plantComp As PlantCompiler

    ''' <summary>
    ''' Set by CheckMaster and read by HasKeyboard, CalcoloExtID, LoopCompile, ProcessGPI and
    ''' ProcessKey. CheckMaster must therefore have returned True before any of those run; otherwise
    ''' they see a default tPLANT.
    ''' </summary>
    Private master_plant As tPLANT
    ': variabile per salvare impianto master
    Public Enum SOURCE_TYPE
        ''' <summary>
        ''' Members after busSYS take consecutive values, so busSLU_GPI is 2, busZAC_GPI 3, busMIC
        ''' 4, busPC 5, busMNL 6 and busMNL_CMD 7.
        ''' </summary>
        busERR = 0
        'non valido
        busSYS = 1
        'creato dal gruppo SYS
        busSLU_GPI
        'creato dal gpi di SLU
        busZAC_GPI
        'creato dal gpi di ZAC
        busMIC
        'creato dal MIC-CALL
        busPC
        'creato da PC
        busMNL
        'creato da BPAMANAGER localmente
        busMNL_CMD
        'creato da BPAMANAGER tramite comando
    End Enum

    ''' <summary>
    ''' convTYPE returns some of these members as the type byte of each 4-byte audio info.
    ''' AT_CMD_MUSIC maps to AT_CMD_WAV_FILE (18), AT_MICROFONE and AT_CMD_LIVE map to
    ''' AT_CMD_MSG_ZAC (17), and NONE maps to 255; the other cases return plain numbers from 0 to 5.
    ''' </summary>
    Public Enum AUDIO_TYPE
        ERR = 0
        MSG_ZAC = 1
        ''' <summary>
        ''' file audio in formato wav memorizzato su flash cella audio
        ''' </summary>
        WAVE = 2
        ''' <summary>
        ''' file audio in formato wav mandato via uart da micheck
        ''' </summary>
        '''
        MIC = 3

        MUSIC = 4

        ''' <summary>
        ''' file audio in formato wav mandato via uart da BPA manager
        ''' </summary>
        '''
        ETH = 5

        '<SkipPacket>
        AT_CMD_MSG_ZAC = 17
        AT_CMD_WAV_FILE = 18
        AT_CMD_MICROFONE = 19
        AT_CMD_MUSIC = 20
        '</SkipPacket>

        NONE = 255
    End Enum
    ''' <summary>
    ''' Running external id shared by LoopCompile, ProcessGPI, ProcessKey and LoopBinaryDialer.
    ''' LoopCompile resets it to 0 and each routed GPI, key or dialer entry increments it before
    ''' use, so the first entry gets 1. It is stored little-endian in event bytes 10–11 and DAB
    ''' bytes 0–1, where a positive value is what CancellaLoop looks for when clearing a previous
    ''' loop compile.
    ''' </summary>
    Private progressivo_extid As Short = 0

    Dim num_slave As Integer = 0
    ''' <summary>
    ''' Set when ScriviStruttureInBinari fails to write a table.
    ''' </summary>
    Private erroreScrittura As Boolean = False
    ''' <summary>
    ''' These public tables are only cleared, by initTABLES. The compiling methods work on the
    ''' per-plant lists (file_pe, file_addr, file_src, file_dab) and declare locals with the same
    ''' names that hide these fields.
    ''' </summary>
    Public tablePE As New List(Of Byte())
    Public tableADDR As New List(Of Byte())
    Public tableSRC As Byte() = {}
    Public tableKBD As Byte() = {}
    ''' <summary>
    ''' Raw bytes of a tabSLOTS.bin file as last read by loadHEXSLOT; modifygPIO_inHEXSLOT edits
    ''' them in place and writes them back.
    ''' </summary>
    Public tableSLOT As Byte() = {}

    Dim _selectPlant As tPLANT

    ''' <summary>
    ''' Bundles the four USB command ids used to read, erase, save and count one table, together
    ''' with its row length and a progress label.
    ''' </summary>
    Public Structure tBINTABLE
        Public cmdREAD As USB_IO.USB_COMMAND_ID
        Public cmdERASE As USB_IO.USB_COMMAND_ID
        Public cmdSAVE As USB_IO.USB_COMMAND_ID
        Public cmdCOUNT As USB_IO.USB_COMMAND_ID
        Public rowLEN As Byte
        Public tabLAB As String
        ''' <summary>
        ''' Parameters arrive as row length, read, erase, save, count, label, which is not the order
        ''' of the fields: er goes to cmdERASE and sv to cmdSAVE.
        ''' </summary>
        Sub New(rl As Byte, rd As USB_IO.USB_COMMAND_ID, er As USB_IO.USB_COMMAND_ID, sv As USB_IO.USB_COMMAND_ID, cn As USB_IO.USB_COMMAND_ID, tl As String)
            rowLEN = rl
            cmdREAD = rd
            cmdSAVE = sv
            cmdCOUNT = cn
            cmdERASE = er
            ' Only the table name is inserted into the fixed progress text, so tabLAB can be shown
            ' as it is.
            tabLAB = String.Format("Scrittura tabella {0} ...", tl)
        End Sub
    End Structure

    ''' <summary>
    ''' Row size of play entries and address rows. compilePE fills it as 1 type byte + 1 priority
    ''' byte + 20 payload bytes + 10 name bytes = 32; convADDR fills 16 bitmap bytes + 10 name bytes
    ''' and leaves 6 bytes zero. It is also the row stride in tabSLOTS.bin and the bit value 32 in
    ''' conv2GPIC.
    ''' </summary>
    Public Const lenPE As Integer = 32
    ''' <summary>
    ''' Matches PAYLOAD_LENGTH in convSOUNDPACK. Three 4-byte audio infos, 4 equalizer bytes, 1 play
    ''' mode byte and 2 reserved bytes use 19 bytes, so byte 19 stays zero.
    ''' </summary>
    Public Const lenPAYLOAD As Integer = 20
    ''' <summary>
    ''' Size of one audio info (type, reserved byte, 2-byte id) and of the equalizer block.
    ''' </summary>
    Public Const lenAUDIOINFO As Integer = 4
    Public Const EP_TYPE_SOUNDPACK As Byte = 1
    ''' <summary>
    ''' Type byte that convPE_TYPE returns for any pack type other than a sound pack.
    ''' </summary>
    Public Const ERR As Byte = &HFF


    ''' <summary>
    ''' Progress log line. compile raises it directly, and it is also re-raised from the current
    ''' PlantCompiler.
    ''' </summary>
    Public Event Increase(ByVal icon As LogInfo, ByVal desc As String)
    ''' <summary>
    ''' Raised with True only after every plant's table counts were reported in a loop compile, and
    ''' with False when compile catches an exception.
    ''' </summary>
    Public Event Done(ByVal state As Boolean)
    ''' <summary>
    ''' Raised instead of Done when a plant ends up with no event rows, or when there is no master
    ''' plant.
    ''' </summary>
    Public Event DoneWitherror(ByVal message As String)
    ''' <summary>
    ''' Re-raised from PlantCompiler.Done for each plant compiled on its own.
    ''' </summary>
    Public Event PlantCompileDone(status As Boolean, plantName As String)

    ''' <summary>
    ''' UpdatePE, UpdateSRC, UpdateDAB and UpdateADDR carry the row count of each table, once per
    ''' plant, after the loop stage.
    ''' </summary>
    Public Event UpdatePE(ByVal value As Integer)
    Public Event UpdateSRC(ByVal value As Integer)
    Public Event UpdateDAB(ByVal value As Integer)
    Public Event UpdateADDR(ByVal value As Integer)

    ''' <summary>
    ''' Forwards progress from the per-plant compiler, so listeners only need to subscribe to this
    ''' class.
    ''' </summary>
    Private Sub increaseCompilerStatus(ByVal icon As LogInfo, ByVal desc As String) Handles _plantComp.Increase
        RaiseEvent Increase(icon, desc)
    End Sub


    Private Sub plantDone(status As Boolean, plantName As String) Handles _plantComp.Done
        RaiseEvent PlantCompileDone(status, plantName)
    End Sub

    ''' <summary>
    ''' Saves the project, then requires a master (CheckMaster). Each logged-in plant is compiled on
    ''' its own by a new PlantCompiler. When there are at least two plants and at least two are
    ''' logged in, plant ids are adjusted, previous loop entries are removed, LoopCompile routes
    ''' groups across plants and every plant's row counts are reported. A cancellation at any
    ''' checkpoint returns without raising Done; exceptions end in an error flyout and Done(False).
    ''' </summary>
    Public Sub compile()
        Try

            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            TORVEREX.Funzioni.ProjMan.Save("")
            ' vado a salvare i parametri di configurazione del device

            If CheckMaster() Then
                Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
                Dim lista_impianti_usati As New List(Of String)
                lista_impianti_usati.Clear
                Dim impianti_collegati As Integer = 0
                For i = 0 To impianti.Count - 1 Step 1

                    If DownloadCancellationManager.IsCancellationRequested Then
                        Return
                    End If

                    ' Any exception while compiling one plant ends compile at once, with no Done
                    ' or DoneWitherror raised for it.
                    Try
                        ' Every plant name is collected, logged in or not, and the whole list is
                        ' later handed to ModificaIdImpianti.
                        lista_impianti_usati.Add(impianti(i).GetName())
                        ' A new instance is created per plant, and the WithEvents field rewires
                        ' its handlers to it.
                        _plantComp = New PlantCompiler()
                        ' Collego gli eventi dadetto per inviare gli aggiornamenti all'utente sull'avanzamento

                        If impianti(i).LoggedIn Then
                            ' Counts only the plants that actually get compiled; the loop stage
                            ' below needs more than one.
                            impianti_collegati += 1
                            If DownloadCancellationManager.IsCancellationRequested Then
                                Return
                            End If
                            _plantComp.Execute(impianti(i))
                        End If

                    Catch ex As Exception
                        'segnalare un errore
                        Return
                    End Try
                Next

                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                ' With a single plant, or only one logged in, the per-plant compile is the whole
                ' job and no Done event is raised from here.
                If impianti.Count > 1 AndAlso impianti_collegati > 1 Then
                    RaiseEvent Increase(LogInfo.ProcedureStart, Localize("Loop compiling"))
                    If lista_impianti_usati.Count > 0 Then
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        ModificaIdImpianti(lista_impianti_usati)
                    End If
                    ' Removing the previous loop rows first keeps a repeated compile from
                    ' appending the same routed entries a second time. LoopCompile then starts
                    ' from the rows CancellaLoop leaves.
                    erroreScrittura = False
                    CancellaLoop()

                    LoopCompile()
                    If erroreScrittura Then
                        RaiseEvent Done(False)
                        Return
                    End If

                    ' Read again so that the counts reflect the lists LoopCompile rewrote.
                    impianti = ProjMan.get_plant_list
                    For i = 0 To impianti.Count - 1 Step 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        Dim list_src As List(Of Byte()) = impianti(i).file_src

                        ' Reporting stops at the first plant without events; plants after it get
                        ' no counts and Done is not raised.
                        If list_src.Count = 0 Then
                            RaiseEvent DoneWitherror($"No events found. Please define at least one event in {impianti(i).GetName} before proceeding.")
                            Return
                        End If

                        Dim list_pe As List(Of Byte()) = impianti(i).file_pe
                        Dim list_addr As List(Of Byte()) = impianti(i).file_addr
                        Dim list_dab As List(Of Byte()) = impianti(i).file_dab



                        Dim label As String = impianti(i).GetName & " packet length"
                        RaiseEvent Increase(LogInfo.ProcedureStart, Localize(label))
                        RaiseEvent UpdatePE(list_pe.Count)
                        RaiseEvent UpdateSRC(list_src.Count)
                        RaiseEvent UpdateDAB(list_dab.Count)
                        RaiseEvent UpdateADDR(list_addr.Count)

                    Next
                    ' Reached only when every plant had at least one event row.
                    RaiseEvent Done(True)
                End If
            Else
                ' With no master, the public tables are reset, CancellaLoopSlave runs and the user
                ' is warned before the error event.
                initTABLES()
                CancellaLoopSlave()
                FlyoutMessageHelper.Show(Localize("Choose before a master plant"), Localize("It's not possible compile the project"), FlyoutMessageHelper.FlyoutMessageType.Warning)
                RaiseEvent DoneWitherror("No events found. Please define at least one event before proceeding.")
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("error", ex.ToString(), FlyoutMessageHelper.FlyoutMessageType.Error)
            RaiseEvent Done(False)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the first plant flagged as master. When the project holds exactly one plant, that
    ''' plant is taken even without the flag. On an empty list it returns False and master_plant
    ''' keeps its previous value.
    ''' </summary>
    Public Function CheckMaster() As Boolean
        Dim esiste = False
        Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
        For i = 0 To impianti.Count - 1
            If impianti(i).ismaster OrElse impianti.Count = 1 Then
                esiste = True
                master_plant = impianti(i)
                Exit For
            End If
        Next
        Return esiste
    End Function

    ''' <summary>
    ''' True when the master has a non-empty keyboard list; relies on CheckMaster having set
    ''' master_plant.
    ''' </summary>
    Public Function HasKeyboard() As Boolean
        Dim has = False
        Dim keylist As List(Of tKBD) = master_plant.tastiere

        If Not (keylist Is Nothing) AndAlso (keylist.Count > 0) Then
            has = True
        End If

        Return has
    End Function

    ''' <summary>
    ''' tableSLOT is left as it is.
    ''' </summary>
    Public Sub initTABLES()
        tablePE.Clear()
        tableADDR.Clear()
        tableSRC = {}
        tableKBD = {}
    End Sub

    ''' <summary>
    ''' Reads the 2-byte little-endian external id at bytes 10–11 of every master event row and sets
    ''' the counter to one above the largest. The scan starts from the counter's current value: with
    ''' ids 0, 3 and 7 and a counter at 0 the result is 8, while a counter already at 9 gives 10.
    ''' </summary>
    Public Sub CalcoloExtID()
        Dim listSRC As List(Of Byte()) = master_plant.file_src

        Dim bEXTID As Byte() = New Byte(1) {}
        Dim extID As Int16
        For i = 0 To listSRC.Count - 1 Step 1
            Dim packSRC As Byte() = listSRC(i)
            bEXTID(0) = packSRC(10)
            bEXTID(1) = packSRC(11)
            extID = BitConverter.ToInt16(bEXTID, 0)
            If extID > progressivo_extid Then
                progressivo_extid = extID
            End If
        Next
        progressivo_extid = progressivo_extid + 1

    End Sub

    ''' <summary>
    ''' For every plant, collects the event rows whose external id (bytes 10–11) is positive and the
    ''' DAB rows whose id (bytes 0–1) is positive, along with the play entry and address positions
    ''' those rows point to. It deletes those event and play entry rows and the address rows no
    ''' other row still uses, renumbers the remaining positions, blanks the DAB rows, stores the
    ''' lists back on the plant and rewrites all binary files. Exceptions are
    ''' shown, logged and rethrown to compile.
    ''' </summary>
    Public Sub CancellaLoop()
        Try
            Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
            Dim impiantoTemp As New tPLANT
            Dim lista_src As New List(Of Byte())
            Dim lista_pe As New List(Of Byte())
            Dim lista_addr As New List(Of Byte())
            Dim lista_dab As New List(Of Byte())
            Dim lista_slu As New List(Of Byte())
            Dim bPacchettoSRC As Byte()
            Dim bPacchettoDAB As Byte()
            Dim bPosizione As Byte() = {0, 0}
            Dim bIndirizzoLoop As Byte() = {0, 0}
            Dim bINFOSLU As Byte() = {0, 0}
            Dim posizione As Int16 = 0
            Dim indirizzo As Int16 = 0
            Dim lista_delivery As New List(Of Short)
            Dim lista_loop As New List(Of Short)
            Dim listaEVN As New List(Of Integer)
            Dim listaDAB As New List(Of Integer)
            ' A blanked DAB row is these two zero bytes followed by FF FF: no external id and no
            ' address.
            Dim byNullEXD() As Byte = {0, 0}
            Dim byOxBytes() As Byte = {255, 255}
            Dim i0xEXT_ID As Short = 0

            For i = 0 To impianti.Count - 1
                impiantoTemp = impianti(i)
                lista_delivery.Clear()
                lista_loop.Clear()
                listaEVN.Clear()
                listaDAB.Clear()
                posizione = 0
                indirizzo = 0
                lista_src = impiantoTemp.file_src
                lista_pe = impiantoTemp.file_pe
                lista_addr = impiantoTemp.file_addr
                lista_dab = impiantoTemp.file_dab
                lista_slu = impiantoTemp.file_slu

                For aEVNs = 0 To lista_src.Count - 1 Step 1
                    bPacchettoSRC = lista_src(aEVNs)
                    bINFOSLU(0) = bPacchettoSRC(10)
                    bINFOSLU(1) = bPacchettoSRC(11)
                    i0xEXT_ID = BitConverter.ToInt16(bINFOSLU, 0)
                    ' Zero means the row carries no external id; negative values are skipped too.
                    If i0xEXT_ID > 0 Then
                        listaEVN.Add(aEVNs)
                        bPosizione(0) = bPacchettoSRC(6)
                        bPosizione(1) = bPacchettoSRC(7)
                        posizione = BitConverter.ToInt16(bPosizione, 0)
                        lista_delivery.Add(posizione)
                        ' FF FF in bytes 8–9 means the event has no address row, so there is
                        ' nothing to delete for it.
                        If Convert.ToInt32(bPacchettoSRC(8)) = 255 And Convert.ToInt32(bPacchettoSRC(9)) = 255 Then

                        Else
                            bIndirizzoLoop(0) = bPacchettoSRC(8)
                            bIndirizzoLoop(1) = bPacchettoSRC(9)
                            indirizzo = BitConverter.ToInt16(bIndirizzoLoop, 0)

                            ' Several events can share one address row. Collecting each position
                            ' once stops a second RemoveAt from deleting a different row.
                            If Not (lista_loop.Contains(indirizzo)) Then
                                lista_loop.Add(indirizzo)
                            End If
                        End If
                    End If
                Next

                'verifico i pacchetti DAB
                For aDABs = 0 To lista_dab.Count - 1 Step 1
                    bPacchettoDAB = lista_dab(aDABs)
                    ' DAB rows are 4 bytes: the external id in bytes 0–1 and the address position
                    ' in bytes 2–3.
                    bINFOSLU(0) = bPacchettoDAB(0)
                    bINFOSLU(1) = bPacchettoDAB(1)
                    i0xEXT_ID = BitConverter.ToInt16(bINFOSLU, 0)
                    If i0xEXT_ID > 0 Then
                        listaDAB.Add(aDABs)
                        If Convert.ToInt32(bPacchettoDAB(2)) = 255 And Convert.ToInt32(bPacchettoDAB(3)) = 255 Then

                        Else
                            bIndirizzoLoop(0) = bPacchettoDAB(2)
                            bIndirizzoLoop(1) = bPacchettoDAB(3)
                            indirizzo = BitConverter.ToInt16(bIndirizzoLoop, 0)

                            If Not (lista_loop.Contains(indirizzo)) Then
                                lista_loop.Add(indirizzo)
                            End If
                        End If

                    End If

                Next

                ' A plant with no marked rows has nothing removed or rewritten, though its lists
                ' are still assigned back below.
                If listaEVN.Count > 0 Or listaDAB.Count > 0 Then
                    'ordino quelli da cancellare in maniera decrescente
                    Dim numTEMP As Short = 0

                    ' Every index list is sorted in descending order so removals go from the
                    ' highest index down. Removing 5 and then 2 leaves row 2 in place, whereas
                    ' removing 2 first would shift the old row 5 to index 4 and delete the wrong
                    ' row.
                    If lista_delivery.Count > 1 Then
                        For ii = 0 To lista_delivery.Count - 1
                            For jj = ii + 1 To lista_delivery.Count - 1
                                If lista_delivery(ii) < lista_delivery(jj) Then
                                    numTEMP = lista_delivery(ii)
                                    lista_delivery(ii) = lista_delivery(jj)
                                    lista_delivery(jj) = numTEMP
                                End If
                            Next
                        Next
                    End If

                    If lista_loop.Count > 1 Then
                        For xx = 0 To lista_loop.Count - 1
                            For yy = xx + 1 To lista_loop.Count - 1
                                If lista_loop(xx) < lista_loop(yy) Then
                                    numTEMP = lista_loop(xx)
                                    lista_loop(xx) = lista_loop(yy)
                                    lista_loop(yy) = numTEMP
                                End If
                            Next
                        Next
                    End If

                    If listaEVN.Count > 1 Then
                        For xx = 0 To listaEVN.Count - 1
                            For yy = xx + 1 To listaEVN.Count - 1
                                If listaEVN(xx) < listaEVN(yy) Then
                                    numTEMP = listaEVN(xx)
                                    listaEVN(xx) = listaEVN(yy)
                                    listaEVN(yy) = numTEMP
                                End If
                            Next
                        Next
                    End If

                    If listaDAB.Count > 1 Then
                        For xx = 0 To listaDAB.Count - 1
                            For yy = xx + 1 To listaDAB.Count - 1
                                If listaDAB(xx) < listaDAB(yy) Then
                                    numTEMP = listaDAB(xx)
                                    listaDAB(xx) = listaDAB(yy)
                                    listaDAB(yy) = numTEMP
                                End If
                            Next
                        Next
                    End If

                    If (lista_src.Count > 0) Then
                        For jj = 0 To listaEVN.Count - 1
                            ' Indices outside the current list are skipped instead of throwing.
                            If (listaEVN(jj) <= lista_src.Count - 1) And (listaEVN(jj) >= 0) Then
                                lista_src.RemoveAt(listaEVN(jj))
                            End If
                        Next
                    End If

                    Dim rimossi_pe As New List(Of Short)
                    If (lista_pe.Count > 0) Then
                        For jj = 0 To lista_delivery.Count - 1
                            If (lista_delivery(jj) <= lista_pe.Count - 1) And (lista_delivery(jj) >= 0) Then
                                lista_pe.RemoveAt(lista_delivery(jj))
                                rimossi_pe.Add(lista_delivery(jj))
                            End If
                        Next
                    End If

                    Dim rimossi_addr As New List(Of Short)
                    If (lista_addr.Count > 0) Then
                        For jj = 0 To lista_loop.Count - 1
                            If (lista_loop(jj) <= lista_addr.Count - 1) And (lista_loop(jj) >= 0) AndAlso Not IndirizzoInUso(lista_loop(jj), lista_src, lista_dab, listaDAB) Then
                                lista_addr.RemoveAt(lista_loop(jj))
                                rimossi_addr.Add(lista_loop(jj))
                            End If
                        Next
                    End If

                    ' DAB rows are overwritten, not removed, because LoopBinaryDialer writes DAB
                    ' entry id k to row k; a removal would shift every later entry.
                    For jj = 0 To listaDAB.Count - 1
                        ' ArrayConcat returns a new 4-byte array on each call, so each blanked row
                        ' gets its own array and byNullEXD stays unchanged.
                        lista_dab(listaDAB(jj)) = ArrayConcat(byNullEXD, byOxBytes)
                    Next

                    ' Rows after a removed one move down, so the positions stored in the remaining
                    ' event and DAB rows are lowered to match.
                    For Each riga As Byte() In lista_src
                        RinumeraRiferimento(riga, 6, rimossi_pe)
                        RinumeraRiferimento(riga, 8, rimossi_addr)
                    Next
                    For Each riga As Byte() In lista_dab
                        RinumeraRiferimento(riga, 2, rimossi_addr)
                    Next

                End If

                impiantoTemp.file_pe = lista_pe
                impiantoTemp.file_addr = lista_addr
                impiantoTemp.file_src = lista_src
                impiantoTemp.file_dab = lista_dab
            Next

            ' Writes the cleaned tables of every plant before LoopCompile adds new rows.
            ScriviStruttureInBinari()
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while   CancellaLoop :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
            Throw
        End Try
    End Sub

    Private Function IndirizzoInUso(indirizzo As Short, lista_src As List(Of Byte()), lista_dab As List(Of Byte()), listaDAB As List(Of Integer)) As Boolean
        For Each riga As Byte() In lista_src
            If BitConverter.ToInt16(riga, 8) = indirizzo Then
                Return True
            End If
        Next
        For jj = 0 To lista_dab.Count - 1
            If Not listaDAB.Contains(jj) AndAlso BitConverter.ToInt16(lista_dab(jj), 2) = indirizzo Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub RinumeraRiferimento(riga As Byte(), offset As Integer, rimossi As List(Of Short))
        If riga(offset) = &HFF AndAlso riga(offset + 1) = &HFF Then
            Exit Sub
        End If
        Dim valore As Short = BitConverter.ToInt16(riga, offset)
        Dim nuovo As Short = valore
        For Each r As Short In rimossi
            If r < valore Then
                nuovo -= 1S
            End If
        Next
        Dim b As Byte() = BitConverter.GetBytes(nuovo)
        riga(offset) = b(0)
        riga(offset + 1) = b(1)
    End Sub


    ''' <summary>
    ''' When the file is missing, an error is shown and tableSLOT keeps whatever it held before.
    ''' </summary>
    Public Sub loadHEXSLOT(fileSlot As String)

        If Not IO.File.Exists(fileSlot) Then
            FlyoutMessageHelper.Show("Error", Localize("Error during files copy!"), FlyoutMessageHelper.FlyoutMessageType.Error)
            Exit Sub
        End If

        tableSLOT = File.ReadAllBytes(fileSlot)

    End Sub

    ''' <summary>
    ''' Walks tabSLOTS.bin in 32-byte rows, matching each row's first byte against slotAddr, and
    ''' stores gpic at byte 12 of the first matching row only. The file is written back whether or
    ''' not a row matched. Example: with the slot in the third row, byte 76 (64 + 12) is replaced.
    ''' </summary>
    Public Sub modifygPIO_inHEXSLOT(fileSlot As String, slotAddr As Byte, gpic As Byte)
        loadHEXSLOT(fileSlot)
        If Not IO.File.Exists(fileSlot) Then
            Exit Sub
        End If

        Dim i As Integer = 0

        While i < tableSLOT.Length

            If (tableSLOT(i) = slotAddr) Then

                tableSLOT(i + 12) = gpic
                Exit While
            End If
            i += lenPE
        End While

        File.WriteAllBytes(fileSlot, tableSLOT)

    End Sub

    ''' <summary>
    ''' Routes the master's inputs to the other plants: valid GPIs of the master SLU, of its ZACs
    ''' and of ZACs under each ECU, then keyboard keys and the first dialer key. Every routed entry
    ''' gets the next external id and adds play entry, address and event rows to each plant of its
    ''' target group; finally all binaries are written. Needs master_plant from CheckMaster and runs
    ''' after CancellaLoop. Errors are shown, logged and rethrown.
    ''' </summary>
    Public Sub LoopCompile()
        Try
            ' Holds the loop groups that select_group creates for destinations in other plants.
            ' Sharing it across the whole run lets later inputs with the same destination reuse
            ' that group and its name.
            Dim FakeGroupsList As New List(Of tGRP)

            Dim masterSLU As tSLU = master_plant.plant_slu
            Dim ecu As List(Of tECU) = master_plant.lista_ecu
            Dim tastiere As List(Of tKBD) = master_plant.tastiere
            ' Restarting at 0 gives the first routed entry id 1.
            progressivo_extid = 0
            isFirstDialerInMaster = True

            ' ********  GPI MASTER 
            If DownloadCancellationManager.IsCancellationRequested Then
                Return
            End If

            If isGPIValid(masterSLU.ContactInput1, masterSLU.oid) Then
                ' The master SLU's own GPIs pass Nothing as origin, so LoopBinaryWriteGPI uses its
                ' default source byte 17.
                ProcessGPI(masterSLU.ContactInput1, 0, Nothing, masterSLU.oid, FakeGroupsList)
            End If

            If isGPIValid(masterSLU.ContactInput2, masterSLU.oid) Then
                ProcessGPI(masterSLU.ContactInput2, 1, Nothing, masterSLU.oid, FakeGroupsList)
            End If

            ' ********  GPI ZAC 
            For Each zac As tZAC In masterSLU.get_zacs()
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If
                ' Value 1 marks gpi_0 enabled and 16 marks gpi_1 enabled: both enabled gives 17,
                ' only gpi_1 gives 16. Nothing is written when neither is enabled.
                Dim gpic As Byte = &H0
                If zac.ContactInput1.ENABLE Then
                    gpic = 1
                End If
                If zac.ContactInput2.ENABLE Then
                    gpic = gpic + 16
                End If
                If gpic > 0 Then
                    ' Always the master plant's slot table, even for the ZACs reached through an
                    ' ECU below.
                    Dim sFilePath As String = master_plant.GetPathName & "\bin\tabSLOTS.bin"
                    ' compilerLIB.convZAC_SLU_BUSID turns the ZAC bus string into the byte that is
                    ' matched against the first byte of each slot row.
                    modifygPIO_inHEXSLOT(sFilePath, compilerLIB.convZAC_SLU_BUSID(zac.bus), gpic)
                End If

                If isGPIValid(zac.ContactInput1, zac.Oid) Then
                    ProcessGPI(zac.ContactInput1, 0, zac, zac.Oid, FakeGroupsList)
                End If

                If isGPIValid(zac.ContactInput2, zac.Oid) Then
                    ProcessGPI(zac.ContactInput2, 1, zac, zac.Oid, FakeGroupsList)
                End If


            Next

            ' Every ZAC attached to each ECU of the master gets the same treatment as the SLU
            ' ZACs.
            For cc = 0 To ecu.Count - 1
                For Each zac As tZAC In ecu(cc).zacs
                    If DownloadCancellationManager.IsCancellationRequested Then
                        Return
                    End If

                    Dim gpic As Byte = &H0
                    If zac.ContactInput1.ENABLE Then
                        gpic = 1
                    End If
                    If zac.ContactInput2.ENABLE Then
                        gpic = gpic + 16
                    End If
                    If gpic > 0 Then
                        Dim sFilePath As String = master_plant.GetPathName & "\bin\tabSLOTS.bin"
                        modifygPIO_inHEXSLOT(sFilePath, compilerLIB.convZAC_SLU_BUSID(zac.bus), gpic)
                    End If

                    If isGPIValid(zac.ContactInput1, zac.Oid) Then
                        ProcessGPI(zac.ContactInput1, 0, zac, zac.Oid, FakeGroupsList)
                    End If

                    If isGPIValid(zac.ContactInput2, zac.Oid) Then
                        ProcessGPI(zac.ContactInput2, 1, zac, zac.Oid, FakeGroupsList)
                    End If
                Next
            Next


            ' **********  DIALER
            For i = 0 To tastiere.Count - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                ' Each keyboard's keys are dispatched by key_type. Types 7, 8 and 2 are routed
                ' through ProcessKey, and type 2 must also pass isKeyValid. Type 0 removes the
                ' key's existing event rows through LoopBinaryNone, and type 6 is routed as a
                ' dialer.
                Dim keylist As List(Of tKey) = tastiere(i).keys

                For k = 0 To keylist.Count - 1
                    If DownloadCancellationManager.IsCancellationRequested Then
                        Return
                    End If

                    If keylist(k).get_key_type() = 7 Or keylist(k).get_key_type() = 8 Or keylist(k).get_key_type() = 2 Then
                        If keylist(k).get_key_type() = 2 AndAlso Not isKeyValid(keylist(k), tastiere(i).Oid) Then
                            Continue For
                        End If

                        ProcessKey(tastiere(i), k, keylist, FakeGroupsList)
                    ElseIf keylist(k).get_key_type() = 0 Then
                        LoopBinaryNone(tastiere(i), k)
                    ElseIf keylist(k).get_key_type() = 6 AndAlso isFirstDialerInMaster Then
                        LoopBinaryDialer(tastiere(i), k, keylist(k), FakeGroupsList)
                        isFirstDialerInMaster = False
                    End If

                Next
            Next

            ' All plants' tables go to disk once, after every input has been routed.
            ScriviStruttureInBinari()

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while   LoopCompile :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Set True at the start of each LoopCompile; see its dialer branch.
    ''' </summary>
    Dim isFirstDialerInMaster As Boolean = True

    ''' <summary>
    ''' Works on the master plant only. Each DAB entry id from 1 to 999 must be in use and target
    ''' either a loop group (dest starting with "GL:") or a destination whose first field is not
    ''' "1". For such an entry it resolves the group, builds the master's own slot and port list,
    ''' allocates the next external id, and writes DAB row k as that id plus the position of the
    ''' matching address row. LoopBinarySlave then adds matching rows to the group's other plants.
    ''' Errors are shown and logged, not rethrown.
    ''' </summary>
    Public Sub LoopBinaryDialer(keyboard As tKBD, posizione_tasto_in_keyboard As Integer, Key As tKey, FakeGroupsList As List(Of tGRP))
        Try
            Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
            Dim tableDAB As List(Of Byte())
            Dim tableADDR As List(Of Byte())
            Dim entry_dab(1) As Byte
            Dim array_dest_dab_entry As String
            Dim gruppo As String
            Dim lista_impianti_gruppo As List(Of String)
            Dim gruppo_sel As tGRP
            Dim lista_membri_gruppo As List(Of String)
            Dim addr As Byte()
            Dim entry_addr_string As New List(Of String)
            ' Declared once for the whole call, so after any entry finds a member in the master it
            ' stays True for every later entry.
            Dim is_master_acceso = False
            For i = 0 To impianti.Count - 1
                If impianti(i).IsMaster Then
                    tableDAB = impianti(i).file_dab
                    tableADDR = impianti(i).file_addr
                    ' Row k of file_dab is overwritten for entry id k, so the DAB list must
                    ' already hold at least k+1 rows for every used id.
                    For k = 1 To 999
                        Dim curDabEntry As tDABENTRY = ProjMan.get_dab_entries().FirstOrDefault(Function(s) s.get_id() = k AndAlso s.isUsed())

                        ' Entries whose dest is Nothing leave their DAB row unchanged.
                        If Not (curDabEntry.get_dest() Is Nothing) Then

                            array_dest_dab_entry = curDabEntry.get_dest()
                            If array_dest_dab_entry.StartsWith("GL:") OrElse array_dest_dab_entry.Split(":"c)(0) <> "1" Then
                                Dim id As Integer

                                Dim controllo As Boolean
                                ' The text before the first ':' is compared, as text, with the
                                ' plant id; a non-numeric prefix gives False.
                                If Integer.TryParse(array_dest_dab_entry.Split(":"c)(0), id) Then

                                    controllo = id.ToString() = impianti(i).Id.ToString()
                                Else
                                    controllo = False
                                End If

                                If impianti(i).IsMaster OrElse controllo OrElse curDabEntry.IsAll() Then

                                    ' The text before the first '-', with trailing blanks trimmed,
                                    ' is the key that select_group compares with group fakebus
                                    ' values and with the first member of fake groups.
                                    gruppo = RTrim(array_dest_dab_entry.Split("-"c)(0))
                                    ' A destination outside plant "1" lets select_group create a
                                    ' loop group when no existing group matches.
                                    If array_dest_dab_entry.Split(":"c)(0) <> "1" Then
                                        gruppo_sel = select_group(gruppo, FakeGroupsList, True)
                                    Else
                                        gruppo_sel = select_group(gruppo, FakeGroupsList, False)
                                    End If

                                    Dim gruppo_name As String = gruppo_sel.name


                                    lista_membri_gruppo = membri_gruppo_selezionato(gruppo_sel)
                                    If Not IsNothing(lista_membri_gruppo) Then
                                        lista_impianti_gruppo = get_impianti_from_gruppi(lista_membri_gruppo)

                                        entry_addr_string.Clear()
                                        For j = 0 To lista_membri_gruppo.Count - 1
                                            ' Members look like "plantName/ZAC_x" or
                                            ' "plantName/ZAC_bus_x". Two underscores keep "bus_x";
                                            ' one underscore becomes "1_x" unless the text
                                            ' contains "ECU". So "ZAC_3_4" gives "3_4" and "ZAC_4"
                                            ' gives "1_4", the slot_port form convADDR expects.
                                            If lista_membri_gruppo(j).Split("/"c)(0) = impianti(i).GetName Then
                                                is_master_acceso = True
                                                Dim tempString = lista_membri_gruppo(j).Split("/"c)(1)

                                                Select Case tempString.Split("_"c).Length - 1
                                                    Case 2
                                                        entry_addr_string.Add(tempString.Split("_"c)(1) & "_" & tempString.Split("_"c)(2))
                                                    Case 1
                                                        If Not tempString.Contains("ECU") Then
                                                            entry_addr_string.Add(1 & "_" & tempString.Split("_"c)(1))
                                                        End If
                                                End Select
                                            End If
                                        Next

                                        ' Incremented before use, so this entry gets a fresh id;
                                        ' GetBytes on the Short gives its 2 little-endian bytes.
                                        progressivo_extid = progressivo_extid + 1

                                        entry_dab = BitConverter.GetBytes(progressivo_extid)
                                        If is_master_acceso Then
                                            ' Reuses an identical address row or appends a new one
                                            ' and returns its position. FF FF is written instead
                                            ' when none of the master's members were found.
                                            addr = set_pos_indirizzo(convADDR(entry_addr_string, gruppo_name), tableADDR)
                                        Else
                                            addr = {&HFF, &HFF}
                                        End If

                                        If (impianti(i).IsMaster) Then
                                            ' The row becomes 4 bytes: the external id, then the
                                            ' address position.
                                            tableDAB(k) = ArrayConcat(entry_dab, addr)
                                        Else
                                            entry_dab = {0, 0}
                                            tableDAB(k) = ArrayConcat(entry_dab, addr)
                                        End If
                                        Dim pl As tPLANT = impianti(i)
                                        pl.file_dab = tableDAB
                                        pl.file_addr = tableADDR
                                        impianti(i) = pl


                                        If (impianti(i).IsMaster) Then
                                            ' The slave event rows carry progressivo_extid as
                                            ' their parent id, which ties them to this DAB entry.
                                            LoopBinarySlave(lista_impianti_gruppo, lista_membri_gruppo, keyboard, posizione_tasto_in_keyboard, Key, gruppo_name, impianti(i).GetName, progressivo_extid)
                                        End If

                                    End If

                                End If

                            End If
                        End If

                    Next
                End If


            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while LoopBinaryDialer :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the 2-byte position of bADDR in lista_indirizzi. When no equal row exists it appends
    ''' bADDR, so the returned position is the old Count. When compilerLIB.isZero reports bytes 0–15
    ''' as zero (no port set in the bitmap), nothing is added and FF FF, the no-address marker, is
    ''' returned. The list is changed in place.
    ''' </summary>
    Public Function set_pos_indirizzo(bADDR As Byte(), ByRef lista_indirizzi As List(Of Byte())) As Byte()
        If compilerLIB.isZero(bADDR, 0, 15) Then
            Return {&HFF, &HFF}
        Else

            If Not CBool(compilerLIB.checkEXIST(lista_indirizzi, bADDR)) Then
                'indirizzo non esiste, quindi lo scrivo come nuova entry
                Dim byte_pos As Byte() = convNUM(CShort(lista_indirizzi.Count))
                lista_indirizzi.Add(bADDR)
                Return byte_pos
            Else
                'indirizzo esiste, quindi aggiungo la sua posizione al singolo preset
                Dim pos_indirizzo As Integer = getEXDID_loop(bADDR, lista_indirizzi)
                Dim byte_pos As Byte() = convNUM(CShort(pos_indirizzo))
                Return byte_pos
            End If
        End If
    End Function

    ''' <summary>
    ''' Linear search that returns the index of the first row whose leading ADDR.Length bytes equal
    ''' ADDR, or -1 if none does. A row shorter than ADDR throws IndexOutOfRangeException.
    ''' </summary>
    Public Function getEXDID_loop(ADDR As Byte(), ByRef l As List(Of Byte())) As Integer
        For i = 0 To l.Count - 1
            Dim TABADDR() As Byte = l(i)
            Dim res As Boolean = True
            For j = 0 To ADDR.Length - 1
                res = (TABADDR(j) = ADDR(j))
                If Not res Then
                    Exit For
                End If
            Next
            If res Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Handles a key set to none. In every plant it finds the first key event for this keyboard and
    ''' key number (source byte 3, key byte 4, type 6, byte 12 not 2) and removes it together with
    ''' its play entry. It removes the address row too when no other event still refers to it. It
    ''' then lowers by one the play entry and address positions of the remaining events that lie
    ''' past the removed indices. Errors are shown and logged.
    ''' </summary>
    Public Sub LoopBinaryNone(keyboard As tKBD, posizione_tasto_in_keyboard As Integer)
        Try
            Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
            Dim tablePKT As List(Of Byte())
            Dim tableDLV As List(Of Byte())
            Dim tableADDR As List(Of Byte())
            Dim delivery As Byte() '            bytes di delivery  posizione                 
            ' Event type byte 6, the same type that LoopBinaryWrite passes to compileEVENT.
            Dim TYPE As Byte = 6 '6            'solo tipo tasto
            Dim posizione As Int16
            Dim indirizzo As Int16
            Dim pos_bytes(1) As Byte
            Dim indirizzo_bytes(1) As Byte
            Dim trovato = False
            ' Keyboard source byte: bus times 128 plus id, as convKBD_BUSID computes it.
            Dim id_keyboard As Byte = convKBD_BUSID(keyboard.get_bus(), keyboard.get_id())

            Dim ref_keyboard_bytes(1) As Byte

            Dim new_bytes(1) As Byte


            For i = 0 To impianti.Count - 1
                Dim imp As tPLANT = impianti(i)
                tablePKT = impianti(i).file_src
                tableDLV = impianti(i).file_pe
                tableADDR = impianti(i).file_addr
                trovato = False

                ' The same key number LoopBinaryWrite stores in byte 4, so the removal finds the
                ' row written for this key.
                Dim gpi_id As Byte = GetBKeyGpi(keyboard, posizione_tasto_in_keyboard)
                For j = 0 To tablePKT.Count - 1
                    delivery = tablePKT(j)

                    If delivery(3) = id_keyboard And delivery(4) = gpi_id _
                    And delivery(1) = TYPE Then

                        ' Byte 12 is 2 for rows written with isKey False (GPI rows and dialer
                        ' slave rows). Only key rows written with isKey True are removed here.
                        If delivery(12) <> 2 Then
                            pos_bytes(0) = delivery(6)
                            pos_bytes(1) = delivery(7)
                            posizione = BitConverter.ToInt16(pos_bytes, 0) 'convertita

                            indirizzo_bytes(0) = delivery(8)
                            indirizzo_bytes(1) = delivery(9)

                            ' FF FF is kept as -1, so no address row is deleted and no address
                            ' position is shifted.
                            If indirizzo_bytes(0) = &HFF And indirizzo_bytes(1) = &HFF Then
                                indirizzo = -1
                            Else
                                indirizzo = BitConverter.ToInt16(indirizzo_bytes, 0) 'convertita
                            End If
                            ' Removing during the loop is allowed only because the loop exits
                            ' right after.
                            tablePKT.RemoveAt(j)
                            imp.file_src = tablePKT
                            trovato = True
                            Exit For
                        End If


                    End If
                Next

                If (trovato) Then


                    Dim deleteAddr = False
                    Dim counter As Integer = 0
                    ' The play entry row is deleted by position, which must exist in file_pe.
                    tableDLV.RemoveAt(posizione)
                    imp.file_pe = tableDLV

                    If tablePKT.Count > 0 Then
                        For j = 0 To tablePKT.Count - 1
                            delivery = tablePKT(j)

                            indirizzo_bytes(0) = delivery(8)
                            indirizzo_bytes(1) = delivery(9)

                            ' FF FF in a remaining row reads as -1 here, so such a row counts as a
                            ' reference only when indirizzo is also -1.
                            If (BitConverter.ToInt16(indirizzo_bytes, 0) = indirizzo) Then
                                counter = counter + 1
                            End If
                        Next

                        ' An address row is deleted only when no remaining event points at it;
                        ' shared rows stay.
                        If (counter = 0) Then
                            If (indirizzo >= 0) Then
                                tableADDR.RemoveAt(indirizzo)
                                deleteAddr = True
                                imp.file_addr = tableADDR
                            Else
                                deleteAddr = False
                            End If
                        Else
                            deleteAddr = False
                        End If
                    Else
                        If (indirizzo >= 0) Then
                            tableADDR.RemoveAt(indirizzo)
                            deleteAddr = True
                            imp.file_addr = tableADDR
                        Else
                            deleteAddr = False
                        End If
                    End If


                    ' Example: if play entry 3 was removed, a remaining event at 5 becomes 4 and
                    ' one at 2 stays. Address positions are lowered the same way only when a row
                    ' was actually deleted. Rows holding -1 are never above a deleted index, so
                    ' they keep FF FF.
                    For j = 0 To tablePKT.Count - 1
                        delivery = tablePKT(j)

                        new_bytes(0) = delivery(6)
                        new_bytes(1) = delivery(7)

                        Dim bpos As Int16 = BitConverter.ToInt16(new_bytes, 0)
                        If bpos > posizione Then

                            bpos = bpos - 1
                        End If
                        new_bytes = BitConverter.GetBytes(bpos)

                        delivery(6) = new_bytes(0)
                        delivery(7) = new_bytes(1)

                        If deleteAddr Then

                            ref_keyboard_bytes(0) = delivery(8)
                            ref_keyboard_bytes(1) = delivery(9)
                            Dim bindi As Int16 = BitConverter.ToInt16(ref_keyboard_bytes, 0)
                            If bindi > indirizzo Then

                                bindi = bindi - 1
                            End If
                            ref_keyboard_bytes = BitConverter.GetBytes(bindi)
                            delivery(8) = ref_keyboard_bytes(0)
                            delivery(9) = ref_keyboard_bytes(1)
                        End If

                        tablePKT(j) = delivery

                    Next

                    imp.file_src = tablePKT

                End If
                impianti(i) = imp
            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while LoopBinaryNone :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For every plant, concatenates each row list and writes bin\tabPE.bin, tabADDR.bin,
    ''' tabSRC.bin, tabDAB.bin and tabSLU.bin under the plant directory. A list with no rows writes
    ''' no file, so an older file of that name stays on disk. A cancellation can leave earlier
    ''' plants written and later ones untouched. Errors are shown and logged but not rethrown.
    ''' </summary>
    Public Sub ScriviStruttureInBinari()
        Try
            Dim impianti As List(Of tPLANT) = ProjMan.get_plant_list
            For i = 0 To impianti.Count - 1
                If DownloadCancellationManager.IsCancellationRequested Then
                    Return
                End If

                ' Each table starts as a zero-length array and grows by one row per ArrayConcat.
                Dim tableERASE As Byte() = New Byte(-1) {}
                Dim tablePLY As Byte() = New Byte(-1) {}
                Dim tableADDR As Byte() = New Byte(-1) {}
                Dim tableEVN As Byte() = New Byte(-1) {}
                Dim tableDAB As Byte() = New Byte(-1) {}
                Dim singlePack As Byte()
                Dim lista_pe As List(Of Byte()) = impianti(i).file_pe
                Dim lista_addr As List(Of Byte()) = impianti(i).file_addr
                Dim lista_evn As List(Of Byte()) = impianti(i).file_src
                Dim lista_dab As List(Of Byte()) = impianti(i).file_dab
                Dim lista_slu As List(Of Byte()) = impianti(i).file_slu
                Dim directory As String = impianti(i).GetPathName
                Dim peFile As String = directory & "\bin\tabPE.bin"
                Dim addrFile As String = directory & "\bin\tabADDR.bin"
                Dim srcFile As String = directory & "\bin\tabSRC.bin"
                Dim dabFile As String = directory & "\bin\tabDAB.bin"
                Dim sluFile As String = directory & "\bin\tabSLU.bin"
                If lista_pe.Count > 0 Then
                    For k = 0 To lista_pe.Count - 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        singlePack = lista_pe(k)
                        tablePLY = ArrayConcat(tablePLY, singlePack)
                    Next
                    File.WriteAllBytes(peFile, tablePLY)
                End If

                If lista_addr.Count > 0 Then
                    For k = 0 To lista_addr.Count - 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        singlePack = lista_addr(k)
                        tableADDR = ArrayConcat(tableADDR, singlePack)
                    Next
                    File.WriteAllBytes(addrFile, tableADDR)
                End If

                If lista_evn.Count > 0 Then
                    For k = 0 To lista_evn.Count - 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        singlePack = lista_evn(k)
                        tableEVN = ArrayConcat(tableEVN, singlePack)
                    Next
                    File.WriteAllBytes(srcFile, tableEVN)
                End If

                If lista_dab.Count > 0 Then
                    For k = 0 To lista_dab.Count - 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        singlePack = lista_dab(k)
                        tableDAB = ArrayConcat(tableDAB, singlePack)
                    Next
                    File.WriteAllBytes(dabFile, tableDAB)
                End If

                If lista_slu.Count > 0 Then
                    For k = 0 To lista_slu.Count - 1
                        If DownloadCancellationManager.IsCancellationRequested Then
                            Return
                        End If

                        singlePack = lista_slu(k)
                        tableERASE = ArrayConcat(tableERASE, singlePack)
                    Next
                    File.WriteAllBytes(sluFile, tableERASE)
                End If

            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while ScriviStruttureInBinari :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            erroreScrittura = True

            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' ReDim Preserve makes a new array of length x.Length + y.Length and copies x into it, and y
    ''' is then copied after it; the caller's x array is not resized. Example: {1, 2} and {3} give
    ''' {1, 2, 3}.
    ''' </summary>
    Public Function ArrayConcat(x As Byte(), y As Byte()) As Byte()
        Dim x_len As Integer = x.Length
        ReDim Preserve x(x_len + y.Length - 1)
        y.CopyTo(x, x_len)
        Return x
    End Function

    ''' <summary>
    ''' Replaces this ZAC's SLU slot node in an encrypted project file. The ZAC is serialized to
    ''' c:/evtemp and its BUS node is imported into the opened project in place of the old one. The
    ''' document is then saved as ASCII and encrypted back over path_impianto. A missing project
    ''' file is ignored; errors are shown and logged.
    ''' </summary>
    Public Sub aggiorna_gpi_zac(path_impianto As String, zac As tZAC)
        Try
            If Not File.Exists(path_impianto) Then
                Exit Sub
            End If

            Dim myXmlCfg As XmlDocument = ProjMan.open_raw_project(path_impianto)

            Dim myXmlBusZAC As New XmlDocument
            ' Colons in the bus become underscores, so bus "1:3" names the node "BUS1_3".
            Dim BUS As String = "BUS" & zac.bus.Replace(":", "_")
            Dim xmlZacSlots As XmlNode = myXmlCfg("BPAUDIOPROJ")("Architecture")("SLU")("Slots")
            Dim xmlOldZAC As XmlNode = xmlZacSlots(BUS)

            ' The ZAC's own serializer writes a document whose BPAUDIOPROJ root holds the BUS node
            ' read back below.
            zac.save_xml_file("c:/evtemp/" & BUS & ".xml")

            myXmlBusZAC.Load("c:/evtemp/" & BUS & ".xml")
            Dim xmlOldZAC2 As XmlNode = myXmlBusZAC("BPAUDIOPROJ")(BUS)

            ' If the project has no node of that name, RemoveChild fails and the catch reports it
            ' before anything is written.
            xmlZacSlots.RemoveChild(xmlOldZAC)
            ' ImportNode is needed because the new node belongs to the temporary document, and
            ' appending it directly to the project would throw. The imported node goes to the end
            ' of Slots, not to the old node's place.
            Dim impor As XmlNode = myXmlCfg.ImportNode(xmlOldZAC2, True)

            xmlZacSlots.AppendChild(impor)

            ' A plain copy of the updated project in c:/evtemp; path_impianto receives the
            ' encrypted file written below.
            myXmlCfg.Save("C:/evtemp/newprj.xml")

            Dim ms As New MemoryStream()
            ' The project is serialized in memory as ASCII and decoded back to a string, which is
            ' what DesCipher.Cripta takes.
            Dim tw As New XmlTextWriter(ms, Encoding.ASCII)
            myXmlCfg.Save(tw)

            Dim output As String = Encoding.ASCII.GetString(ms.ToArray())
            IO.File.WriteAllBytes(path_impianto, DesCipher.Cripta(CRIPTO_KEY, output))
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while aggiorna_gpi_zac :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as aggiorna_gpi_zac for a ZAC under an ECU. The Slots node is looked up under ECU_n,
    ''' where n is the part of ecuBus after the first ':', so "2:4" gives ECU_4.
    ''' </summary>
    Public Sub aggiorna_gpi_zac_ecu(path_impianto As String, zac As tZAC, ecuBus As String)
        Try
            If Not File.Exists(path_impianto) Then
                Exit Sub
            End If

            Dim myXmlCfg As XmlDocument = ProjMan.open_raw_project(path_impianto)

            Dim myXmlBusZAC As New XmlDocument
            Dim BUS As String = "BUS" & zac.bus.Replace(":", "_")
            Dim xmlZacSlots As XmlElement = myXmlCfg("BPAUDIOPROJ")("Architecture")("ECU")("ECU_" & ecuBus.Split(":"c)(1))("Slots")
            Dim xmlOldZAC As XmlNode = xmlZacSlots(BUS)

            zac.save_xml_file("c:/evtemp/" & BUS & ".xml")

            myXmlBusZAC.Load("c:/evtemp/" & BUS & ".xml")
            Dim xmlOldZAC2 As XmlNode = myXmlBusZAC("BPAUDIOPROJ")(BUS)

            xmlZacSlots.RemoveChild(xmlOldZAC)
            Dim impor As XmlNode = myXmlCfg.ImportNode(xmlOldZAC2, True)

            xmlZacSlots.AppendChild(impor)

            myXmlCfg.Save("C:/evtemp/newprj.xml")

            Dim ms As New MemoryStream()
            Dim tw As New XmlTextWriter(ms, Encoding.ASCII)
            myXmlCfg.Save(tw)

            Dim output As String = Encoding.ASCII.GetString(ms.ToArray())
            IO.File.WriteAllBytes(path_impianto, DesCipher.Cripta(CRIPTO_KEY, output))
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while aggiorna_gpi_zac_ecu :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the SLU's GPI_Parameter node from the two GPI settings of master. reportXML writes
    ''' them into c:/evtemp/gpi.xml, which is loaded back and imported in place of the old node, and
    ''' the project is then encrypted back to path_impianto. A missing file is ignored; errors are
    ''' shown and logged.
    ''' </summary>
    Public Sub aggiorna_gpi_slu(path_impianto As String, master As tSLU)
        Try
            If Not File.Exists(path_impianto) Then
                Exit Sub
            End If

            Dim myXmlCfg As XmlDocument = ProjMan.open_raw_project(path_impianto)

            Dim myXmlSluGpi As New XmlDocument
            ' The node is built in c:/evtemp/gpi.xml and loaded back below, which yields an
            ' XmlNode to import.
            Dim tw As New XmlTextWriter("C:/evtemp/gpi.xml", Encoding.ASCII)
            Dim xmlSlu As XmlNode = myXmlCfg("BPAUDIOPROJ")("Architecture")("SLU")
            Dim xmlOldGPI As XmlNode = xmlSlu("GPI_Parameter")


            tw.WriteStartDocument(True)
            tw.WriteStartElement("GPI_Parameter")
            tw.WriteStartElement("GPI0")
            master.ContactInput1.reportXML(tw)
            tw.WriteEndElement()
            tw.WriteStartElement("GPI1")
            master.ContactInput2.reportXML(tw)
            tw.WriteEndElement()
            tw.WriteEndElement()

            tw.Flush()
            ' Closing the writer completes the file before Load reads it.
            tw.Close()

            myXmlSluGpi.Load("C:/evtemp/gpi.xml")
            Dim xmlOldGPI2 As XmlNode = myXmlSluGpi("GPI_Parameter")
            xmlSlu.RemoveChild(xmlOldGPI)

            Dim impor As XmlNode = myXmlCfg.ImportNode(xmlOldGPI2, True)

            ' The new GPI_Parameter goes to the end of the SLU node.
            xmlSlu.AppendChild(impor)

            myXmlCfg.Save("C:/evtemp/newprj.xml")

            Dim ms_1 As New MemoryStream()
            Dim tw1 As New XmlTextWriter(ms_1, Encoding.ASCII)
            myXmlCfg.Save(tw1)
            Dim output As String = Encoding.ASCII.GetString(ms_1.ToArray())
            IO.File.WriteAllBytes(path_impianto, DesCipher.Cripta(CRIPTO_KEY, output))
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while aggiorna_gpi_slu :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores idloop in SLU_LOOP_ID under SLU Info and encrypts the project again; the element is
    ''' appended when missing. A missing file is ignored. Unlike the other update
    ''' methods there is no catch here, so errors reach the caller.
    ''' </summary>
    Public Sub aggiorna_loop_id_slu(path_impianto As String, idloop As Integer)
        If (Not File.Exists(path_impianto)) Then
            Exit Sub
        End If
        Dim myXmlCfg As XmlDocument = ProjMan.open_raw_project(path_impianto)
        Dim xmlSlu As XmlNode = myXmlCfg("BPAUDIOPROJ")("Architecture")("SLU")

        If (Not (xmlSlu("Info").SelectSingleNode("SLU_LOOP_ID") Is Nothing)) Then

            xmlSlu("Info")("SLU_LOOP_ID").InnerText = idloop
        Else
            Dim info As XmlElement = xmlSlu("Info")
            Dim sluLoopId As XmlElement = myXmlCfg.CreateElement("SLU_LOOP_ID")
            sluLoopId.InnerText = idloop
            info.AppendChild(sluLoopId)
        End If

        Dim ms As New MemoryStream()
        Dim tw1 As New XmlTextWriter(ms, Encoding.ASCII)
        myXmlCfg.Save(tw1)

        Dim output As String = Encoding.ASCII.GetString(ms.ToArray())
        File.WriteAllBytes(path_impianto, DesCipher.Cripta(CRIPTO_KEY, output))
    End Sub

    ''' <summary>
    ''' Returns the 4 bytes of indice in reverse BitConverter order. On little-endian .NET Framework
    ''' that puts the most significant byte first, so 1 gives 00 00 00 01.
    ''' </summary>
    Public Function create_id_slu(indice As Integer) As Byte()
        Dim b As Byte() = BitConverter.GetBytes(indice)
        Array.Reverse(b)
        Return b
    End Function

    ''' <summary>
    ''' For each named plant, writes a zero SLU id into bytes 6–9 of the first file_slu row and
    ''' moves that row to the end of the list. It then sets slu_id to 0 and stores SLU_LOOP_ID 0 in
    ''' the plant's project file.
    ''' </summary>
    Public Sub CancellaIdSlu(lista_impianti_non_usati As List(Of String))
        Dim impianto As New tPLANT
        Dim lista_impianti As List(Of tPLANT) = ProjMan.get_plant_list
        For i = 0 To lista_impianti_non_usati.Count - 1
            For k = 0 To lista_impianti.Count - 1
                If lista_impianti(k).GetName = lista_impianti_non_usati(i) Then
                    impianto = lista_impianti(k)
                    Exit For
                End If
            Next
            Dim lista_slu As List(Of Byte()) = impianto.file_slu
            ' The plant must have at least one SLU row; an empty list throws here.
            Dim bpks As Byte() = lista_slu(0)
            Dim extID As Byte() = create_id_slu(0)
            bpks(6) = extID(0)
            bpks(7) = extID(1)
            bpks(8) = extID(2)
            bpks(9) = extID(3)
            ' With a single row its position does not change; with more rows the edited row goes
            ' last.
            lista_slu.RemoveAt(0)
            lista_slu.Add(bpks)
            impianto.file_slu = lista_slu
            impianto.slu_id = 0
            aggiorna_loop_id_slu(impianto.FullName, 0)
        Next
    End Sub

    ''' <summary>
    ''' Renumbers the SLU loop ids for a loop compile: the master (CheckMaster) gets 1, as
    ''' PlantCompiler gives it, and the other named plants 2, 3, ... in plant list order, so no two
    ''' racks share an id whatever their plant Ids; plants not named get 0, as in CancellaIdSlu.
    ''' The id goes into bytes 6–9 of every SLU row the plant holds, slu_id, the SLU record and
    ''' SLU_LOOP_ID of the project file. CancellaLoop then writes tabSLU.bin.
    ''' </summary>
    Public Sub ModificaIdImpianti(lista_impianti_usati As List(Of String))
        Dim lista_impianti As List(Of tPLANT) = ProjMan.get_plant_list
        Dim progressivo As Integer = 1
        For k = 0 To lista_impianti.Count - 1
            Dim impianto As tPLANT = lista_impianti(k)
            Dim idloop As Integer = 0
            If lista_impianti_usati.Contains(impianto.GetName) Then
                If impianto.GetName = master_plant.GetName Then
                    idloop = 1
                Else
                    progressivo += 1
                    idloop = progressivo
                End If
            End If
            For Each bpks As Byte() In impianto.file_slu
                Array.Copy(create_id_slu(idloop), 0, bpks, 6, 4)
            Next
            impianto.slu_id = idloop
            impianto.plant_slu.slu_loop_id = idloop
            lista_impianti(k) = impianto
            aggiorna_loop_id_slu(impianto.FullName, idloop)
        Next
    End Sub

    ''' <summary>
    ''' No-master path of compile: no loop can be built, so every plant is left as a lone slave. All
    ''' plants get SLU loop id 0, and CancellaLoop removes the rows of an earlier loop compile from
    ''' every plant and writes all binaries.
    ''' </summary>
    Public Sub CancellaLoopSlave()
        ModificaIdImpianti(New List(Of String))
        CancellaLoop()
    End Sub

    ''' <summary>
    ''' Bit values: gpi0 enabled 1, high level 2, output 4; gpi1 enabled 16, high level 32 (lenPE),
    ''' output 64. Example: gpi0 enabled at high level plus gpi1 enabled as output gives 1 + 2 + 16
    ''' + 64 = 83.
    ''' </summary>
    Public Function conv2GPIC(ByVal g0 As gpiconf, ByVal g1 As gpiconf) As Byte
        Dim gpic As Byte = &H0

        If g0.ENABLE = GPIEN.ENABLED Then
            gpic = gpic Or 1 ' gpio0 enable
        End If

        If g0.TRIGGER = GPITRIG.HIGH_LEVEL Then
            gpic = gpic Or 2 ' gpio0 high_level
        End If

        If g0.MODE = GPIMODE.OUTPUT Then
            gpic = gpic Or 4 ' gpio0 output
        End If

        If g1.ENABLE = GPIEN.ENABLED Then
            gpic = gpic Or 16 ' gpio1 enable
        End If

        If g1.TRIGGER = GPITRIG.HIGH_LEVEL Then
            gpic = gpic Or lenPE ' gpio1 high level
        End If

        If g1.MODE = GPIMODE.OUTPUT Then
            gpic = gpic Or 64 ' gpio1 output
        End If

        Return gpic
    End Function

    ''' <summary>
    ''' Writes to each plant of the group other than the master. Each gets one play entry compiled
    ''' from the key's pack and an address row for its members, reused when an existing row is
    ''' byte-for-byte equal. It also gets an event row for the keyboard key that points at both,
    ''' with prog as external id. The key number here is position + 1, not GetBKeyGpi, and the event
    ''' is written with isKey False. Errors are shown and logged.
    ''' </summary>
    Public Sub LoopBinarySlave(lista_impianti_gruppo As List(Of String), membri_gruppo As List(Of String), keyboard As tKBD, posizione_tasto_in_keyboard As Integer, Key As tKey, nome_gruppo As String, nome_master As String, prog As Short)
        Try
            _selectPlant = New tPLANT
            Dim lista_destinazioni As New List(Of String)
            Dim package_addr As Byte()
            Dim package_pe_dab As Byte()
            Dim impianto As New tPLANT


            For i = 0 To lista_impianti_gruppo.Count - 1

                ' Plant names are compared with nome_master, so the master keeps only its DAB row.
                If (lista_impianti_gruppo(i) <> nome_master) Then

                    lista_destinazioni.Clear()

                    For j = 0 To membri_gruppo.Count - 1
                        If (membri_gruppo(j).Split("/"c)(0) = lista_impianti_gruppo(i)) Then
                            Dim tempString = membri_gruppo(j).Split("/"c)(1)

                            Select Case tempString.Split("_"c).Length - 1
                                Case 2
                                    lista_destinazioni.Add(tempString.Split("_"c)(1) & "_" & tempString.Split("_"c)(2))
                                Case 1
                                    If Not tempString.Contains("ECU") Then
                                        lista_destinazioni.Add(1 & "_" & tempString.Split("_"c)(1))
                                    End If
                            End Select
                        End If

                    Next

                    Dim byte_PE_DAB(1) As Byte
                    Dim byte_ADDR(1) As Byte
                    Dim pacchetto_padre(1) As Byte

                    Dim nomeimpianto As String = lista_impianti_gruppo(i)
                    For j = 0 To Funzioni.ProjMan.get_plant_list.Count - 1
                        If Funzioni.ProjMan.get_plant_list()(j).GetName() = nomeimpianto Then
                            impianto = Funzioni.ProjMan.get_plant_list()(j)
                            Exit For
                        End If
                    Next
                    _selectPlant = impianto


                    Dim tablePKT = impianto.file_src
                    Dim tableDLV = impianto.file_pe
                    Dim tableADDR = impianto.file_addr
                    Dim ref_keyboard As Byte = convKBD_BUSID(keyboard.get_bus(), keyboard.get_id())
                    Dim listino As Byte()

                    ' No plant is passed, so convID receives Nothing as plant for its repository
                    ' lookups.
                    package_pe_dab = compilePE(Key.exPACK, impianto.IsMaster)

                    ' The new play entry is appended below, so its position is the current count.
                    Dim ds As Short = CShort(tableDLV.Count)
                    Dim trovato = False
                    Dim sindirizzo As Integer = 0
                    Dim indirizzo_scritto As Integer = 0
                    Dim new_indirizzo As Short
                    byte_PE_DAB = BitConverter.GetBytes(ds)
                    package_addr = compileADDR(lista_destinazioni, nome_gruppo)

                    ' A row counts as equal only when all 32 compared bytes match; the first equal
                    ' row is reused.
                    For iit = 0 To tableADDR.Count - 1
                        indirizzo_scritto = 0
                        For jjt = 0 To package_addr.Count - 1
                            If package_addr(jjt) = tableADDR(iit)(jjt) Then
                                indirizzo_scritto = indirizzo_scritto + 1
                            End If
                        Next

                        If indirizzo_scritto = lenPE Then
                            sindirizzo = iit
                            trovato = True
                            Exit For
                        End If
                    Next


                    new_indirizzo = 0
                    If Not trovato Then
                        ' An appended address row takes the current count as its index.
                        new_indirizzo = tableADDR.Count
                    Else
                        new_indirizzo = sindirizzo

                    End If
                    byte_ADDR = BitConverter.GetBytes(new_indirizzo)
                    Dim k = setOPT_EV(Key.exPACK)
                    pacchetto_padre = BitConverter.GetBytes(prog)
                    ' Written with isKey False, so byte 12 becomes 2. LoopBinaryNone and
                    ' LoopBinaryWrite skip such rows, which leaves these slave rows alone.
                    listino = compileEVENT(1, 6, ref_keyboard, posizione_tasto_in_keyboard + 1, k, byte_PE_DAB, byte_ADDR, pacchetto_padre, False)

                    tableDLV.Add(package_pe_dab)

                    If Not trovato Then
                        tableADDR.Add(package_addr)
                    End If
                    tablePKT.Add(listino)
                    impianto.file_pe = tableDLV
                    impianto.file_addr = tableADDR
                    impianto.file_src = tablePKT


                End If

            Next

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while LoopBinarySlave :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' For each plant of the group, builds that plant's destination list and looks for an existing
    ''' GPI event of this source (byte 3 = bgpi, byte 4 = gpi_ID, type 6). If one exists, its play
    ''' entry, address and event rows are overwritten in place, keeping its positions and external
    ''' id. Otherwise a play entry is appended, an address row is reused or appended, and a new
    ''' event row carrying progressivo_extid is appended. Errors are shown and logged.
    ''' </summary>
    Public Sub LoopBinaryWriteGPI(lista_impianti_gruppo As List(Of String), membri_gruppo As List(Of String), zac As tZAC, gpi_ID As Integer, gpi As gpiconf, nome_gruppo As String)
        Try
            Dim lista_destinazioni As New List(Of String)

            Dim myEXT_ID As Byte()
            Dim bCastDAB As Byte() '1/3
            Dim bCastADDR As Byte() '2/3x
            Dim dabEntryPos() As Byte
            Dim extDATAID() As Byte
            Dim impianto As New tPLANT

            For i = 0 To lista_impianti_gruppo.Count - 1

                lista_destinazioni.Clear()

                For j = 0 To membri_gruppo.Count - 1
                    If (membri_gruppo(j).Split("/"c)(0) = lista_impianti_gruppo(i)) Then
                        Dim tempString = membri_gruppo(j).Split("/"c)(1)

                        Select Case tempString.Split("_"c).Length - 1
                            Case 2
                                lista_destinazioni.Add(tempString.Split("_"c)(1) & "_" & tempString.Split("_"c)(2))
                            Case 1
                                If Not tempString.Contains("ECU") Then
                                    lista_destinazioni.Add(1 & "_" & tempString.Split("_"c)(1))
                                End If
                        End Select
                    End If
                Next

                Dim nomeimpianto As String = lista_impianti_gruppo(i)
                For j = 0 To ProjMan.get_plant_list.Count - 1
                    If ProjMan.get_plant_list()(j).GetName = nomeimpianto Then
                        impianto = ProjMan.get_plant_list()(j)
                        Exit For
                    End If
                Next

                Dim tablePKT = impianto.file_src
                Dim tableDLV = impianto.file_pe
                Dim tableADDR = impianto.file_addr

                Dim find = False

                Dim indexcache_dlv = 0
                Dim dlvEntryNum = 0
                Dim addrEntryNum = 0
                Dim dab_id As Byte = 6

                ' Default source byte for GPIs with no ZAC (the master SLU's own inputs); a ZAC's
                ' bus replaces it.
                Dim bgpi As Byte = 17
                Dim delivery As Byte()
                Dim key_bytes(1) As Byte
                Dim dlv_bytes(1) As Byte
                Dim addr_bytes(1) As Byte
                Dim ext_id(1) As Byte

                If (Not IsNothing(zac)) And Not IsNothing(zac.bus) Then
                    bgpi = compilerLIB.convZAC_SLU_BUSID(zac.bus)
                End If

                For j = 0 To tablePKT.Count - 1
                    delivery = tablePKT(j)
                    find = False

                    If delivery(3) = bgpi And delivery(4) = gpi_ID And delivery(1) = dab_id Then
                        find = True
                        indexcache_dlv = j
                        key_bytes(0) = delivery(6)
                        key_bytes(1) = delivery(7)
                        dlvEntryNum = BitConverter.ToInt16(key_bytes, 0) 'convertita
                        ' A negative position stops the whole method, so later plants in the list
                        ' are not written either.
                        If (dlvEntryNum < 0) Then
                            FlyoutMessageHelper.Show(Localize("Wrong PE position!"), Localize("Packet position error"), FlyoutMessageHelper.FlyoutMessageType.Error)
                            Exit Sub
                        End If

                        addr_bytes(0) = delivery(8)
                        addr_bytes(1) = delivery(9)
                        addrEntryNum = BitConverter.ToInt16(addr_bytes, 0) 'convertita
                        If (addrEntryNum < 0) Then
                            FlyoutMessageHelper.Show(Localize("Wrong ADDRESS position!"), Localize("Packet position error"), FlyoutMessageHelper.FlyoutMessageType.Error)
                            Exit Sub
                        End If

                        ext_id(0) = delivery(10)
                        ext_id(1) = delivery(11)
                        ' The existing external id is carried over, so the rewritten row keeps its
                        ' link.
                        extDATAID = ext_id

                        Exit For
                    End If
                Next

                If find Then

                    ' compilePE gets the plant, so convID can look audio ids up in it.
                    bCastDAB = compilePE(gpi.exPack, impianto.IsMaster, impianto)
                    bCastADDR = compileADDR(lista_destinazioni, nome_gruppo)

                    Dim opt = setOPT_EV(gpi.exPack)
                    myEXT_ID = compileEVENT(1, 6, bgpi, CByte(gpi_ID), opt, key_bytes, addr_bytes, extDATAID, False)

                    ' Overwriting in place keeps every position stored in other rows valid. An
                    ' address row shared with other events changes for them too.
                    tableDLV(dlvEntryNum) = bCastDAB 'sovrascrivo i contenuti
                    tableADDR(addrEntryNum) = bCastADDR 'sovrascrivo i contenuti
                    tablePKT(indexcache_dlv) = myEXT_ID
                    impianto.file_pe = tableDLV
                    impianto.file_addr = tableADDR
                    impianto.file_src = tablePKT
                Else
                    bCastDAB = compilePE(gpi.exPack, impianto.IsMaster, impianto)
                    Dim ds As Short = CShort(tableDLV.Count)
                    Dim trovato = False
                    Dim indirizzo As Integer = 0
                    Dim indirizzo_scritto = 0
                    Dim new_indirizzo As Short
                    Dim bdlv_ref As Byte()
                    ' The position the play entry will have once it is appended below.
                    key_bytes = BitConverter.GetBytes(ds)
                    bCastADDR = compileADDR(lista_destinazioni, nome_gruppo)

                    For iit = 0 To tableADDR.Count - 1
                        bdlv_ref = tableADDR(iit)
                        indirizzo_scritto = 0

                        For jjt = 0 To bCastADDR.Count - 1
                            If bCastADDR(jjt) = bdlv_ref(jjt) Then
                                indirizzo_scritto = indirizzo_scritto + 1
                            End If
                        Next

                        If indirizzo_scritto = lenPE Then
                            indirizzo = iit
                            trovato = True
                            Exit For
                        End If
                    Next
                    new_indirizzo = 0

                    If Not trovato Then
                        new_indirizzo = tableADDR.Count
                    Else
                        new_indirizzo = indirizzo
                    End If

                    dlv_bytes = BitConverter.GetBytes(new_indirizzo)

                    Dim k = setOPT_EV(gpi.exPack)
                    ' Uses the id that ProcessGPI has just incremented.
                    dabEntryPos = BitConverter.GetBytes(progressivo_extid)
                    myEXT_ID = compileEVENT(1, 6, bgpi, CByte(gpi_ID), k, key_bytes, dlv_bytes, dabEntryPos, False)

                    tableDLV.Add(bCastDAB)
                    If Not trovato Then

                        tableADDR.Add(bCastADDR)
                    End If
                    tablePKT.Add(myEXT_ID)
                    impianto.file_pe = tableDLV
                    impianto.file_addr = tableADDR
                    impianto.file_src = tablePKT
                End If
            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while LoopBinaryWriteGPI :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a key's position on the keyboard to the key number stored in event byte 4. The number
    ''' is position + 1, except that DIALER10425 adds 4 from position 5, DIALER10413 adds 8 from
    ''' position 1 and DIALER10430 adds 2 from position 7. So position 5 on a DIALER10425, 1 on a
    ''' DIALER10413 and 7 on a DIALER10430 all give 9.
    ''' </summary>
    Private Function GetBKeyGpi(keyboard As tKBD, posizione_tasto_in_keyboard As Integer) As Byte
        Dim offset = 1
        Select Case keyboard.type
            Case KbdType.DIALER10425
                If posizione_tasto_in_keyboard >= 5 Then
                    offset = 4
                End If

                Exit Select
            Case KbdType.DIALER10413

                If posizione_tasto_in_keyboard >= 1 Then
                    offset = 8
                End If

                Exit Select
            Case KbdType.DIALER10430

                If posizione_tasto_in_keyboard >= 7 Then
                    offset = 2
                End If

                Exit Select
            Case Else
                offset = 1
                Exit Select
        End Select

        Return posizione_tasto_in_keyboard + offset
    End Function
    ''' <summary>
    ''' Key counterpart of LoopBinaryWriteGPI. For each plant of the group, an existing event for
    ''' this keyboard and key number (byte 12 not 2) has its play entry, address and event rows
    ''' overwritten in place. Otherwise new rows are appended, with progressivo_extid as external
    ''' id. Events are written with isKey True, so byte 12 is 1 and LoopBinaryNone can find them
    ''' later. Errors are shown and logged.
    ''' </summary>
    Public Sub LoopBinaryWrite(lista_impianti_gruppo As List(Of String), membri_gruppo As List(Of String), keyboard As tKBD, posizione_tasto_in_keyboard As Integer, Key As tKey, nome_gruppo As String)
        Try
            Dim lista_destinazioni As New List(Of String)

            Dim myEXT_ID As Byte()
            Dim bCastDAB As Byte() '1/3
            Dim bCastADDR As Byte() '2/3x
            Dim dabEntryPos() As Byte
            Dim extDATAID() As Byte
            Dim impianto As New tPLANT

            For i = 0 To lista_impianti_gruppo.Count - 1

                lista_destinazioni.Clear()

                For j = 0 To membri_gruppo.Count - 1

                    If (membri_gruppo(j).Split("/"c)(0) = lista_impianti_gruppo(i)) Then

                        Dim tempString = membri_gruppo(j).Split("/"c)(1)

                        Select Case tempString.Split("_"c).Length - 1
                            Case 2
                                lista_destinazioni.Add(tempString.Split("_"c)(1) & "_" & tempString.Split("_"c)(2))
                            Case 1
                                If Not tempString.Contains("ECU") Then
                                    lista_destinazioni.Add(1 & "_" & tempString.Split("_"c)(1))
                                End If
                        End Select
                    End If
                Next

                Dim nomeimpianto As String = lista_impianti_gruppo(i)
                For j = 0 To ProjMan.get_plant_list.Count - 1
                    If ProjMan.get_plant_list()(j).GetName = nomeimpianto Then
                        impianto = ProjMan.get_plant_list()(j)
                        Exit For
                    End If
                Next

                Dim tablePKT = impianto.file_src
                Dim tableDLV = impianto.file_pe
                Dim tableADDR = impianto.file_addr

                Dim find = False

                Dim indexcache_dlv = 0
                Dim dlvEntryNum = 0
                Dim addrEntryNum = 0
                Dim dab_id As Byte = 6

                Dim key_ref As Byte = convKBD_BUSID(keyboard.get_bus(), keyboard.get_id())
                Dim delivery As Byte()
                Dim key_bytes(1) As Byte
                Dim dlv_bytes(1) As Byte
                Dim addr_bytes(1) As Byte
                Dim ext_id(1) As Byte
                Dim gpi_id As Byte = GetBKeyGpi(keyboard, posizione_tasto_in_keyboard)

                For j = 0 To tablePKT.Count - 1
                    delivery = tablePKT(j)
                    find = False
                    If delivery(3) = key_ref And delivery(4) = gpi_id And delivery(1) = dab_id Then
                        ' Rows with byte 12 = 2 were written for GPIs or as dialer slave rows, and
                        ' are left alone even when source and key match.
                        If delivery(12) <> 2 Then
                            find = True

                            indexcache_dlv = j
                            key_bytes(0) = delivery(6)
                            key_bytes(1) = delivery(7)
                            dlvEntryNum = BitConverter.ToInt16(key_bytes, 0) 'convertita
                            If (dlvEntryNum < 0) Then
                                FlyoutMessageHelper.Show(Localize("Wrong PE position!"), Localize("Packet position error"), FlyoutMessageHelper.FlyoutMessageType.Error)
                                ' A negative position stops the whole method, leaving later plants
                                ' unwritten.
                                Exit Sub
                            End If

                            addr_bytes(0) = delivery(8)
                            addr_bytes(1) = delivery(9)
                            addrEntryNum = BitConverter.ToInt16(addr_bytes, 0) 'convertita
                            If (addrEntryNum < 0) Then
                                FlyoutMessageHelper.Show(Localize("Wrong ADDRESS position!"), Localize("Packet position error"), FlyoutMessageHelper.FlyoutMessageType.Error)
                                Exit Sub
                            End If

                            ext_id(0) = delivery(10)
                            ext_id(1) = delivery(11)
                            extDATAID = ext_id

                            Exit For

                        End If
                    End If
                Next

                If find Then

                    bCastDAB = compilePE(Key.exPACK, impianto.IsMaster, impianto)
                    bCastADDR = compileADDR(lista_destinazioni, nome_gruppo)

                    Dim opt = setOPT_EV(Key.exPACK)
                    myEXT_ID = compileEVENT(1, 6, key_ref, gpi_id, opt, key_bytes, addr_bytes, extDATAID, True)

                    tableDLV(dlvEntryNum) = bCastDAB 'sovrascrivo i contenuti
                    tableADDR(addrEntryNum) = bCastADDR 'sovrascrivo i contenuti
                    tablePKT(indexcache_dlv) = myEXT_ID

                    impianto.file_pe = tableDLV
                    impianto.file_addr = tableADDR
                    impianto.file_src = tablePKT
                Else
                    bCastDAB = compilePE(Key.exPACK, impianto.IsMaster, impianto)
                    Dim ds As Short = CShort(tableDLV.Count)
                    Dim trovato = False
                    Dim indirizzo As Integer = 0
                    Dim indirizzo_scritto = 0
                    Dim new_indirizzo As Short
                    Dim bdlv_ref As Byte()
                    key_bytes = BitConverter.GetBytes(ds)
                    bCastADDR = compileADDR(lista_destinazioni, nome_gruppo)

                    For iit = 0 To tableADDR.Count - 1
                        bdlv_ref = tableADDR(iit)
                        indirizzo_scritto = 0

                        For jjt = 0 To bCastADDR.Count - 1
                            If bCastADDR(jjt) = bdlv_ref(jjt) Then
                                indirizzo_scritto = indirizzo_scritto + 1
                            End If
                        Next

                        If indirizzo_scritto = lenPE Then
                            indirizzo = iit
                            trovato = True
                            Exit For
                        End If
                    Next
                    new_indirizzo = 0

                    If Not trovato Then
                        new_indirizzo = tableADDR.Count
                    Else
                        new_indirizzo = indirizzo
                    End If

                    dlv_bytes = BitConverter.GetBytes(new_indirizzo)

                    Dim k = setOPT_EV(Key.exPACK)
                    dabEntryPos = BitConverter.GetBytes(progressivo_extid)
                    myEXT_ID = compileEVENT(1, 6, key_ref, gpi_id, k, key_bytes, dlv_bytes, dabEntryPos, True)

                    tableDLV.Add(bCastDAB)
                    If Not trovato Then
                        tableADDR.Add(bCastADDR)
                    End If

                    tablePKT.Add(myEXT_ID)
                    impianto.file_pe = tableDLV
                    impianto.file_addr = tableADDR
                    impianto.file_src = tablePKT
                End If
            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while LoopBinaryWrite :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            TORVEREX.LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a 32-byte play entry: type byte, priority, payload, then the 10-byte name. A sound
    ''' pack fills bytes 2–21 with its payload and 22–31 with the name. Any other type gets a 1-byte
    ''' FF payload, so the name sits at bytes 3–12 and the rest stays zero. On an exception the
    ''' error is shown and rethrown.
    ''' </summary>
    Public Function compilePE(ByVal PE As execPack, infomaster As Boolean, Optional ByVal plant As tPLANT = Nothing) As Byte()
        Try
            Dim tmpPACK(lenPE - 1) As Byte

            Dim bTYPE As Byte = convPE_TYPE(PE.type)
            Dim bPRIO As Byte = PE.priority
            Dim bPAYLOAD As Byte() = convPAYLOAD(PE.payload, PE.type, infomaster, plant)
            Dim bNAME As Byte() = convNAME(PE.name)

            Dim i As Integer = 0
            PackBytes(tmpPACK, bTYPE, i)
            PackBytes(tmpPACK, bPRIO, i)
            PackBytes(tmpPACK, bPAYLOAD, i)
            PackBytes(tmpPACK, bNAME, i)

            Return tmpPACK
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while compilePE :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the 32-byte address row that convADDR builds for these slot_port strings, or Nothing
    ''' when convADDR failed.
    ''' </summary>
    Public Function compileADDR(ByVal stringADDR As List(Of String), nome_gruppo As String) As Byte()
        Dim tmpADDR(lenPE - 1) As Byte
        Dim bADDR As Byte() = convADDR(stringADDR, nome_gruppo)

        Return bADDR
    End Function

    ''' <summary>
    ''' Event option byte 5: 1 for alarm packs, otherwise 0.
    ''' </summary>
    Public Function setOPT_EV(ByVal myPACK As execPack) As Byte
        Dim myOPT As Byte = 0
        If myPACK.isALARM Then
            myOPT = 1
        End If
        Return myOPT
    End Function


    ''' <summary>
    ''' Builds a 16-byte event row: 0 plant, 1 type, 2 reserved, 3 source, 4 key or GPI number, 5
    ''' option, 6–7 play entry position, 8–9 address position, 10–11 external id, 12 marker (1 for
    ''' keys, 2 otherwise), 13–15 zero. The layout relies on the three arrays being 2 bytes each,
    ''' since byte 12 is set by index regardless.
    ''' </summary>
    Public Function compileEVENT(ByVal bIMP As Byte, ByVal bTYPE As Byte, ByVal bSRCADDR As Byte, ByVal bKEY_GPI As Byte, ByVal bOPT As Byte, ByVal bEP_ID As Byte(), ByVal bDT_ID As Byte(), ByVal bEXT_ID As Byte(), Optional ByVal isKey As Boolean = False) As Byte()
        Dim tmpEVP(15) As Byte

        Dim i As Integer = 0
        PackBytes(tmpEVP, bIMP, i)
        PackBytes(tmpEVP, bTYPE, i)
        PackBytes(tmpEVP, xRFUx(), i)
        PackBytes(tmpEVP, bSRCADDR, i)
        PackBytes(tmpEVP, bKEY_GPI, i)
        PackBytes(tmpEVP, bOPT, i)
        PackBytes(tmpEVP, bEP_ID, i)
        PackBytes(tmpEVP, bDT_ID, i)
        PackBytes(tmpEVP, bEXT_ID, i)

        If isKey Then
            tmpEVP(12) = 1
        Else
            tmpEVP(12) = 2
        End If

        Return tmpEVP
    End Function

    ''' <summary>
    ''' Builds a 32-byte address row: 16 bitmap bytes, then a 10-byte name, with the last 6 bytes
    ''' zero. Each "slot_port" string sets bit 9 × (slot − 1) + port of a 128-bit map, with the port
    ''' shifted by 3 on slot 1, so "1_2" sets bit 5 and "3_4" bit 22. Bits are packed 8 per byte,
    ''' most significant first, so bit 22 is value 2 in byte 2. An "F:F:F" item stops the scan and
    ''' names the row "DIALER"; otherwise the group name is used.
    ''' </summary>
    Public Function convADDR(ByVal dest As List(Of String), nome_gruppo As String) As Byte()
        Dim tmpADDRt(15) As Byte
        Dim name(9) As Byte
        Dim tmpADDR(lenPE - 1) As Byte

        Try

            Dim catHMI(127) As Char
            Dim slot As Byte = 0
            Dim port As Byte = 0
            Dim dab As Boolean = False

            catHMI = arrayINIT(catHMI, "0")

            For Each item In dest

                If item = "F:F:F" Then
                    dab = True
                    Exit For
                End If

                ' Slot and port are parsed as integers; a non-numeric part throws, and the catch
                ' shows an error and returns Nothing.
                slot = CInt(item.Split("_"c)(0))
                port = CInt(item.Split("_"c)(1))
                If (slot = 1) Then
                    port = port + 3
                End If
                Dim indice As Byte = 9 * (slot - 1) + port
                catHMI(indice) = "1"
            Next
            For i = 0 To 15 Step 1
                Dim temP(7) As Char
                Array.Copy(catHMI.ToArray(), i * 8, temP, 0, 8)
                tmpADDRt(i) = bin2dec(temP)
            Next

            If dab Then
                name = convNAME("DIALER")
            Else
                name = convNAME(nome_gruppo)
            End If


            Dim j = 0
            PackBytes(tmpADDR, tmpADDRt, j)
            PackBytes(tmpADDR, name, j)

            Return tmpADDR
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while convADDR :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Reads 8 '0'/'1' characters as a binary number, first character most significant: "00000010"
    ''' gives 2.
    ''' </summary>
    Public Function bin2dec(ByVal b() As Char)
        Dim dec As Byte = 0
        For i = 0 To 7
            dec = dec + CInt(b(i).ToString) * 2 ^ (7 - i)
        Next
        Return dec
    End Function

    ''' <summary>
    ''' Sets every element to o in place and returns the same array.
    ''' </summary>
    Public Function arrayINIT(ByVal arr As Array, ByVal o As Object) As Array
        For i = 0 To arr.Length - 1
            arr(i) = o
        Next

        Return arr
    End Function

    ''' <summary>
    ''' Writes one byte at the cursor and advances it.
    ''' </summary>
    Public Sub PackBytes(ByRef pack As Byte(), ByVal field As Byte, ByRef ind As Integer)
        pack(ind) = field
        ind += 1
    End Sub

    ''' <summary>
    ''' Copies the whole field at the cursor and advances the cursor by the field length; Array.Copy
    ''' throws when the field does not fit.
    ''' </summary>
    Public Sub PackBytes(ByRef pack As Byte(), ByVal field As Byte(), ByRef ind As Integer)
        Array.Copy(field, 0, pack, ind, field.Length)
        ind += field.Length
    End Sub

    ''' <summary>
    ''' Always returns exactly 10 ASCII bytes. Shorter names are padded with spaces and longer ones
    ''' are cut to their first 10 characters, so "GRP_S1" becomes "GRP_S1" plus four spaces. A name
    ''' that contains one specific word, once lowercased and stripped of spaces, underscores and
    ''' dots, raises a warning and is replaced by "best".
    ''' </summary>
    Public Function convNAME(myNAME As String) As Byte()
        If myNAME.ToLower.Replace(" ", "").Replace("_", "").Replace(".", "").Contains("promatrix") Then
            AlertHelper.Show("warning", Localize("How did you come up with the idea of writing Promatrix??"), True, False)
            myNAME = "best"
        End If

        convNAME = New ASCIIEncoding().GetBytes(myNAME.PadRight(10, " ").ToCharArray, 0, 10)
    End Function

    ''' <summary>
    ''' Only sound packs produce the 20-byte payload; every other type yields the single byte FF.
    ''' </summary>
    Public Function convPAYLOAD(ByVal myPLD As Object, ByVal myTYPE As PackType, infomaster As Boolean, Optional ByVal plant As tPLANT = Nothing) As Byte()
        Const PLD_UNDEF As Byte = &HFF

        Select Case myTYPE
            Case PackType.EP_TYPE_SOUNDPACK
                Return convSOUNDPACK(myPLD, infomaster, plant)

            Case Else
                Return {PLD_UNDEF}

        End Select
    End Function

    ''' <summary>
    ''' Payload layout: audio infos of sequence steps 0, 1 and 2 at bytes 0–11, equalizer at 12–15,
    ''' play mode at 16 and two reserved zero bytes at 17–18, with byte 19 left zero.
    ''' </summary>
    Public Function convSOUNDPACK(myEXPACK As exec_pack.soundPak, infomaster As Boolean, Optional ByVal plant As tPLANT = Nothing) As Byte()
        Const PAYLOAD_LENGTH As Integer = 20

        Dim tmpPAYLOAD(PAYLOAD_LENGTH - 1) As Byte

        Dim bAUDIO_SLOT_ID0() As Byte = convAUDIOINFO(myEXPACK.seq(0), infomaster, plant)
        Dim bAUDIO_SLOT_ID1() As Byte = convAUDIOINFO(myEXPACK.seq(1), infomaster, plant)
        Dim bAUDIO_SLOT_ID2() As Byte = convAUDIOINFO(myEXPACK.seq(2), infomaster, plant)
        Dim bEQUALIZER() As Byte = convEQUALIZER(myEXPACK)
        Dim bPLAY_MODE As Byte = convPLAYMODE(myEXPACK.playmode)

        Dim i As Integer = 0
        PackBytes(tmpPAYLOAD, bAUDIO_SLOT_ID0, i)
        PackBytes(tmpPAYLOAD, bAUDIO_SLOT_ID1, i)
        PackBytes(tmpPAYLOAD, bAUDIO_SLOT_ID2, i)
        PackBytes(tmpPAYLOAD, bEQUALIZER, i)
        PackBytes(tmpPAYLOAD, bPLAY_MODE, i)
        PackBytes(tmpPAYLOAD, xRFUx(2), i)

        Return tmpPAYLOAD
    End Function

    ''' <summary>
    ''' Returns l zero bytes.
    ''' </summary>
    Public Function xRFUx(ByVal l As Integer) As Byte()
        Return New Byte(l - 1) {}
    End Function

    ''' <summary>
    ''' Audio type byte for an audio info. A microphone source becomes 2 on the master and 5
    ''' elsewhere. Values outside the listed cases give 0, and an exception shows an error and
    ''' returns 0.
    ''' </summary>
    Public Function convTYPE(ByVal myTYPE As AudioType, infomaster As Boolean) As Byte
        Try

            Select Case myTYPE
                Case AudioType.AT_CMD_MUSIC
                    Return AUDIO_TYPE.AT_CMD_WAV_FILE
                Case AudioType.WAVE
                    Return 2
                Case AudioType.Microfone
                    If infomaster Then
                        Return 2
                    End If
                    Return 5
                Case AudioType.MONITOR
                    Return 3
                Case AudioType.Music
                    Return 4
                Case AudioType.Noise
                    Return 5
                Case AudioType.AudioFile
                    Return 1
                Case AudioType.LiveMessage
                    Return 1
                Case AudioType.AT_MICROFONE
                    Return AUDIO_TYPE.AT_CMD_MSG_ZAC
                Case AudioType.AT_CMD_LIVE
                    Return AUDIO_TYPE.AT_CMD_MSG_ZAC
                Case AudioType.NONE
                    Return AUDIO_TYPE.NONE
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while convTYPE :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Treble, mid, bass and volume are copied as their raw signed bytes, so −3 becomes 253.
    ''' </summary>
    Public Function convEQUALIZER(myEXPACK As exec_pack.soundPak) As Byte()
        Dim tmpEQUALIZER(lenAUDIOINFO - 1) As Byte

        Buffer.BlockCopy(New SByte() {myEXPACK.treb, myEXPACK.mid, myEXPACK.bass, myEXPACK.Volume}, 0, tmpEQUALIZER, 0, lenAUDIOINFO)

        Return tmpEQUALIZER
    End Function

    ''' <summary>
    ''' 0 becomes &amp;H80 (128). Other values pass through, and CByte throws OverflowException
    ''' above 255 or below 0.
    ''' </summary>
    Public Function convPLAYMODE(myPMOD As Integer) As Byte
        If myPMOD = 0 Then
            Return &H80
        Else
            Return CByte(myPMOD)
        End If
    End Function

    ''' <summary>
    ''' Four bytes: the type, one reserved zero, then the 2-byte id from convNUM. CShort throws when
    ''' convID returns a value outside the Short range.
    ''' </summary>
    Public Function convAUDIOINFO(ByVal myAI As audioInfo, infomaster As Boolean, Optional ByVal plant As tPLANT = Nothing) As Byte()
        Dim tmpAUDIO_INFO(lenAUDIOINFO - 1) As Byte

        Dim bTYPE As Byte = convTYPE(myAI.type, infomaster)

        Dim bID() As Byte = convNUM(CShort(convID(myAI.info, myAI.type, infomaster, plant)))
        Dim i As Integer = 0

        PackBytes(tmpAUDIO_INFO, bTYPE, i)
        PackBytes(tmpAUDIO_INFO, xRFUx(), i)
        PackBytes(tmpAUDIO_INFO, bID, i)

        Return tmpAUDIO_INFO
    End Function

    ''' <summary>
    ''' Audio id for an audio info; most types get a fixed id. For Microfone on the master, and for
    ''' WAVE and AT_CMD_MUSIC in any plant, the id comes from ProjMan.get_repo_entry on the audio
    ''' repository. Outside the master, those two types also pass ProjMan.get_plant(1), and
    ''' Microfone uses 2.
    ''' </summary>
    Public Function convID(ByVal n As String, ByVal aTYP As AudioType, infomaster As Boolean, Optional ByVal plant As tPLANT = Nothing) As Integer

        Select Case aTYP
            Case AudioType.AudioFile
                Return 0
            Case AudioType.LiveMessage
                Return 1
            Case AudioType.AT_MICROFONE
                Return 0
            Case AudioType.AT_CMD_LIVE
                Return 1
            Case AudioType.MONITOR
                Return 0
            Case AudioType.Microfone
                If infomaster Then
                    Return ProjMan.get_repo_entry(RepoType.AUDIO_REPO, n, plant, Nothing)
                Else
                    Return 2
                End If
            Case AudioType.AT_CMD_MUSIC
                If infomaster Then
                    Return ProjMan.get_repo_entry(RepoType.AUDIO_REPO, n, plant, Nothing)
                Else
                    Dim pm As tPLANT = ProjMan.get_plant(1)
                    Return ProjMan.get_repo_entry(RepoType.AUDIO_REPO, n, plant, pm)
                End If

            Case AudioType.Noise
                Return 2
            Case AudioType.WAVE
                If infomaster Then
                    Return ProjMan.get_repo_entry(RepoType.AUDIO_REPO, n, plant, Nothing)
                Else
                    Dim pm As tPLANT = ProjMan.get_plant(1)
                    Return ProjMan.get_repo_entry(RepoType.AUDIO_REPO, n, plant, pm)
                End If
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' A single reserved zero byte.
    ''' </summary>
    Public Function xRFUx() As Byte
        Return &H0
    End Function

    ''' <summary>
    ''' Sound packs give EP_TYPE_SOUNDPACK (1); anything else gives ERR (FF).
    ''' </summary>
    Public Function convPE_TYPE(ByVal myTYPE As PackType) As Byte
        Select Case myTYPE
            Case PackType.EP_TYPE_SOUNDPACK
                Return EP_TYPE_SOUNDPACK
            Case Else
                Return ERR
        End Select
    End Function

    ''' <summary>
    ''' Bus times 128 plus id, both parsed from text. The arithmetic is done in Integer and the
    ''' result must fit in a byte, so this works for bus 0 with any id up to 255 or for bus 1 with
    ''' an id up to 127: bus 1, id 5 gives 133. Larger values throw OverflowException.
    ''' </summary>
    Public Function convKBD_BUSID(ByVal b As String, ByVal i As String) As Byte
        Return CByte(CByte(b) * 128 + CByte(i))
    End Function

    ''' <summary>
    ''' Looks for destinazione first among user groups by fakebus, then among fake groups by first
    ''' member; the fake group wins when both match. If nothing matched and isLoop is True, a loop
    ''' group is created: the last user group's fakebus "a:b:n" yields "GL:b:n+1", so "G:1:7" gives
    ''' "GL:1:8". The group is named GRP_S plus a counter and added to FakeGroupsList. If nothing
    ''' matched and isLoop is False, a default tGRP with fakebus Nothing is returned.
    ''' </summary>
    Public Function select_group(destinazione As String, FakeGroupsList As List(Of tGRP), Optional isLoop As Boolean = False) As tGRP

        ' A Static local in an instance method lives per LoopCompiler instance, so GRP_S numbers
        ' keep counting across compiles on the same instance.
        Static number_loops As Integer = 0

        Dim gruppi As tGRP() = ProjMan.get_user_groups()
        Dim group_sel As New tGRP()

        For jj = 0 To gruppi.Count - 1
            If gruppi(jj).fakebus = destinazione Then
                group_sel = gruppi(jj)
                Exit For
            End If
        Next
        For jj = 0 To FakeGroupsList.Count - 1
            If (FakeGroupsList(jj).members(0) = destinazione) Then
                group_sel = FakeGroupsList(jj)
                Exit For
            End If
        Next

        If IsNothing(group_sel.fakebus) Then

            If isLoop Then
                ' Needs at least one user group whose fakebus contains ':' and ends in a number;
                ' otherwise this step throws.
                Dim lg = gruppi.Last().fakebus

                Dim firstIndex = lg.IndexOf(":")
                Dim lastIndex = lg.LastIndexOf(":")

                Dim s As String = destinazione
                Dim firstIndex2 = s.IndexOf(":")

                Dim firts As String = s.Substring(0, firstIndex2)

                Dim contenuto As String = lg.Substring(firstIndex + 1, lastIndex - (firstIndex + 1))
                Dim ultimoNumero As Integer = Convert.ToInt32(lg.Substring(lastIndex + 1))

                Dim numeroSuccessivo As Integer = ultimoNumero + 1


                Dim nuovoContenuto As String = $"GL:{contenuto}:{numeroSuccessivo}"

                group_sel = New tGRP()
                group_sel.init_group(nuovoContenuto)
                number_loops = number_loops + 1
                group_sel.name = $"GRP_S{number_loops}"
                group_sel.isLoop = True
                group_sel.add_member(destinazione)


                FakeGroupsList.Add(group_sel)
            End If
        End If


        Return group_sel
    End Function

    ''' <summary>
    ''' Rewrites the group's "plantId:bus:zac" members as "plantName/ZAC_zac" when bus is "1", or
    ''' "plantName/ZAC_bus_zac" otherwise. Members without a colon, with fewer than three fields or
    ''' whose plant has no name are kept as they are. "masterName/ZAC_0" is then added for each
    ''' master plant if missing. Example: with plant 2 named B, "2:1:4" gives "B/ZAC_4" and "2:3:4"
    ''' gives "B/ZAC_3_4". A group with fakebus or members Nothing yields an empty list with no
    ''' master entry.
    ''' </summary>
    Public Function membri_gruppo_selezionato(gruppo As tGRP, Optional isLoop As Boolean = False) As List(Of String)
        If (gruppo.fakebus Is Nothing) Then
            Return New List(Of String)
        End If

        Dim listaGruppo As List(Of String) = gruppo.members
        If (listaGruppo Is Nothing) Then

            Return New List(Of String)
        End If

        Dim nuovalista As New List(Of String)

        For Each elemento As String In listaGruppo
            If elemento IsNot Nothing AndAlso elemento.Contains(":"c) Then

                Dim contenuto As String() = elemento.Split(":"c)

                If contenuto.Length >= 3 Then
                    Dim plant As tPLANT = ProjMan.get_plant(contenuto(0))
                    If plant.GetName IsNot Nothing Then
                        Dim nomeimpianto As String = plant.GetName
                        Dim tipoBUS As String = contenuto(1)
                        Dim zac As String = contenuto(2)
                        If tipoBUS = "1" Then
                            nuovalista.Add(nomeimpianto & "/ZAC_" & zac)
                        Else
                            nuovalista.Add(nomeimpianto & "/ZAC_" & tipoBUS & "_" & zac)
                        End If

                    Else
                        ' Logica quando l'impianto non è stato trovato
                        nuovalista.Add(elemento)
                    End If
                Else
                    ' Logica quando non ci sono abbastanza elementi nel contenuto
                    nuovalista.Add(elemento)
                End If

            Else
                nuovalista.Add(elemento)
            End If
        Next

        For Each impianto As tPLANT In ProjMan.get_plant_list
            If impianto.IsMaster Then
                Dim controllo As String = impianto.GetName & "/" & "ZAC_" & 0
                If (Not nuovalista.Contains(controllo)) Then
                    nuovalista.Add(controllo)
                End If
            End If
        Next

        Return nuovalista
    End Function

    ''' <summary>
    ''' Distinct plant names in the order first seen, taken from the part of each member before '/'.
    ''' masterName, when given and not already present, is added last. Nothing yields an empty list.
    ''' </summary>
    Public Function get_impianti_from_gruppi(membri As List(Of String), Optional masterName As String = "") As List(Of String)
        Dim lista_impianti_gruppo As New List(Of String)

        If (IsNothing(membri)) Then

            Return lista_impianti_gruppo
        End If
        For i = 0 To membri.Count - 1
            Dim temp As String = membri(i).Split("/"c)(0)
            If Not (lista_impianti_gruppo.Contains(temp)) Then
                lista_impianti_gruppo.Add(temp)
            End If
        Next

        If (Not String.IsNullOrEmpty(masterName)) AndAlso (Not (lista_impianti_gruppo.Contains(masterName))) Then
            lista_impianti_gruppo.Add(masterName)
        End If

        Return lista_impianti_gruppo
    End Function

    ''' <summary>
    ''' True when the key is enabled and either its destination starts with "GL", or an oid is given
    ''' whose first field is 1 while the destination neither starts with "G" nor has 1 as its first
    ''' field.
    ''' </summary>
    Private Function isKeyValid(key As tKey, Optional oid As String = Nothing) As Boolean
        Return (oid IsNot Nothing AndAlso key.ENABLE = KEYEN.ENABLED AndAlso Not (key.exPACK.destination.StartsWith("G")) AndAlso (key.exPACK.destination.Split(":"c)(0) <> 1) AndAlso oid.Split(":"c)(0) = 1) OrElse (key.ENABLE = KEYEN.ENABLED AndAlso key.exPACK.destination.StartsWith("GL"))
    End Function

    ''' <summary>
    ''' Same test as isKeyValid applied to a GPI, with one more way to pass: the GPI is enabled and
    ''' its first sequence step's audio type is at or above Microfone in AudioType order.
    ''' </summary>
    Private Function isGPIValid(gpi As Types.gpiconf, Optional oid As String = Nothing) As Boolean
        Return (gpi.ENABLE = GPIEN.ENABLED AndAlso gpi.exPack.payload.seq(0).type >= AudioType.Microfone) OrElse (oid IsNot Nothing AndAlso gpi.ENABLE = GPIEN.ENABLED AndAlso Not (gpi.exPack.destination.StartsWith("G")) AndAlso (gpi.exPack.destination.Split(":"c)(0) <> 1) AndAlso oid.Split(":"c)(0) = 1) OrElse (gpi.ENABLE = GPIEN.ENABLED AndAlso gpi.exPack.destination.StartsWith("GL"))
    End Function

    ''' <summary>
    ''' Lets select_group create a loop group only for a plain destination whose first field differs
    ''' from the source oid's first field; oid "1:…" with destination "2:1:4" qualifies. Group
    ''' destinations and same-plant destinations are only looked up. Both strings must contain ':'
    ''' unless the destination starts with "G".
    ''' </summary>
    Private Function getSelectedGroup(destinazione As String, oid As String, FakeGroupsList As List(Of tGRP)) As tGRP
        If Not (destinazione.StartsWith("G")) AndAlso oid.Substring(0, oid.IndexOf(":")) <> destinazione.Substring(0, destinazione.IndexOf(":")) Then
            Return select_group(destinazione, FakeGroupsList, True)
        End If
        Return select_group(destinazione, FakeGroupsList)

    End Function

    ''' <summary>
    ''' For loop groups the master is appended if missing, so it always receives rows.
    ''' </summary>
    Private Function getGroupPlantList(gruppo As tGRP, membri As List(Of String), masterName As String) As List(Of String)
        If gruppo.isLoop Then
            Return get_impianti_from_gruppi(membri, masterName)
        End If
        Return get_impianti_from_gruppi(membri)
    End Function

    ''' <summary>
    ''' The counter is incremented before writing, so appended event rows carry the new id.
    ''' </summary>
    Private Sub ProcessGPI(gpi As gpiconf, extIdIndex As Integer, origin As Object, oid As String, FakeGroupsList As List(Of tGRP))

        If isGPIValid(gpi, oid) Then

            progressivo_extid += 1

            Dim destinazione As String = gpi.exPack.destination
            Dim gruppo As tGRP = getSelectedGroup(destinazione, oid, FakeGroupsList)
            Dim membri As List(Of String) = membri_gruppo_selezionato(gruppo)
            Dim plantList As List(Of String) = getGroupPlantList(gruppo, membri, master_plant.GetName)

            LoopBinaryWriteGPI(plantList, membri, origin, extIdIndex, gpi, gruppo.name)

        End If

    End Sub

    ''' <summary>
    ''' Has no validity check of its own, since LoopCompile filters keys before calling. The counter
    ''' is incremented first, so new rows carry the new id.
    ''' </summary>
    Private Sub ProcessKey(keyboard As tKBD, k As Integer, keyList As List(Of tKey), FakeGroupsList As List(Of tGRP))

        Dim key = keyList(k)

        progressivo_extid += 1

        Dim destinazione As String = key.exPACK.destination
        Dim gruppo As tGRP = getSelectedGroup(destinazione, keyboard.Oid, FakeGroupsList)
        Dim membri As List(Of String) = membri_gruppo_selezionato(gruppo)
        Dim impianti As List(Of String) = getGroupPlantList(gruppo, membri, master_plant.GetName)

        LoopBinaryWrite(impianti, membri, keyboard, k, key, gruppo.name)

    End Sub

End Class
