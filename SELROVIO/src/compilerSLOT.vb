Imports SELROVIO.compilerLIB
Imports TORVEREX
Imports TORVEREX.mml
Imports TORVEREX.miu
Imports TORVEREX.sac
Imports TORVEREX.zac

''' <summary>
''' Descrizione compiler degli slot
''' </summary>
Module compilerSLOT
    ''' <summary>
    ''' Stores the plant in the module-level field _plant; it must be called before compiling if
    ''' later steps are to see the current plant.
    ''' </summary>
    Public Sub SetPlant(ByVal plant As plant.tPLANT)
        _plant = plant
    End Sub

#Region "SLOT COMPILERS"
    ''' <summary>
    ''' Compila lo slot per i comandi di tipo MIU
    ''' </summary>
    ''' <param name="m">l'oggetto miu da compilare</param>
    ''' <returns>l'array di byte dello slot compilato</returns>
    Public Function convMIU(ByVal m As tMIU) As Byte()
        'Parametri da passare:
        'bus id
        Dim bid As Byte
        'tipo
        Dim tipo As Byte

        ' Every descriptor is a fixed 32-byte array (indices 0..31), and its device payload is
        ' built in a separate 20-byte array. Bytes that are never written stay zero, because VB
        ' initialises new Byte arrays to zero.
        Dim output_array(31) As Byte
        Dim slot_array(19) As Byte

        'bus id
        bid = convZAC_SLU_BUSID(m.bus)
        'name
        Dim mname() As Byte = convNAME(m.name)
        'tipo
        tipo = convSlotTypeMIU()

        'contatto l'ingresso logico 1
        'contatto l'ingresso logico 2
        'contatto l'ingresso logico 3
        'contatto l'ingresso logico 4
        'contatto l'ingresso logico 5
        'contatto l'ingresso logico 6
        'contatto l'ingresso logico 7
        'contatto l'ingresso logico 8
        Dim mFL As Byte = m.in_mask
        ' in_mask and out_mask go into the payload unchanged. Bit k-1 of in_mask enables logical
        ' input k, the same test analyzeMIU uses to decide which inputs produce events.
        Dim mFH As Byte = m.out_mask
        ' conv2GPIC packs the settings of two inputs into one byte, so the eight inputs take four
        ' payload bytes in pairs 1-2, 3-4, 5-6 and 7-8.
        Dim mI1_I2 As Byte = conv2GPIC(m.gpi_1, m.gpi_2)
        Dim mI3_I4 As Byte = conv2GPIC(m.gpi_3, m.gpi_4)
        Dim mI5_I6 As Byte = conv2GPIC(m.gpi_5, m.gpi_6)
        Dim mI7_I8 As Byte = conv2GPIC(m.gpi_7, m.gpi_8)

        'wrapper per l'operazione di compilazione dello slot

        'costruzione array slot
        Dim i As Integer = 0
        ' PackBytes writes a byte or an array at the cursor i and advances it. The MIU payload is
        ' therefore the four GPI pair bytes, then in_mask, then out_mask, which is 6 bytes
        ' followed by zeros up to 20.
        PackBytes(slot_array, mI1_I2, i)
        PackBytes(slot_array, mI3_I4, i)
        PackBytes(slot_array, mI5_I6, i)
        PackBytes(slot_array, mI7_I8, i)
        PackBytes(slot_array, mFL, i)
        PackBytes(slot_array, mFH, i)

        'costruzione array da iniettare nella linea
        i = 0
        PackBytes(output_array, bid, i)
        PackBytes(output_array, tipo, i)
        PackBytes(output_array, mname, i)
        PackBytes(output_array, slot_array, i)
        Return output_array
    End Function
    ''' <summary>
    ''' crea array bytes per la linee ZAC
    ''' </summary>
    ''' <param name="z">ZAC</param>
    ''' <returns>array bytes</returns>
    Public Function convZAC(ByVal z As tZAC) As Byte()
        'Parametri da passare:
        'bus id
        Dim bid As Byte

        ' Any failure while building the descriptor is shown to the user in a flyout and then
        ' propagated to the caller, so no array is built.
        Try

            Dim output_array(31) As Byte
            Dim slot_array(19) As Byte
            Dim gpi As Byte
            Dim remVol As Byte
            Dim remAutoVol As Byte
            Dim msg00 As Byte()
            Dim msg01 As Byte()
            Dim eql As Byte()
            Dim zinfo As Byte
            Dim crc0 As Byte()
            Dim crc1 As Byte()
            Dim zname As Byte()
            Dim ztype As Byte

            'bus id
            bid = convZAC_SLU_BUSID(z.bus)

            'aggiungiamo _MZV2AUDIO al nome dei messaggi perchè è obbligatorio!!!! NUOVO
            If z.tipo_zac = "V2" Then
                ' For V2 amplifiers the suffix _MZV2AUDIO is appended to each non-empty message
                ' file name before the message IDs and CRCs are computed from msg_0 and msg_1. The
                ' change is written into the tZAC object passed in.
                If (Not String.IsNullOrEmpty(z.Message1.msgfile)) Then
                    z.Message1.msgfile += _MZV2AUDIO
                End If
                If (Not String.IsNullOrEmpty(z.Message2.msgfile)) Then
                    z.Message2.msgfile += _MZV2AUDIO
                End If
            End If


            'allarme
            msg00 = convMSGID(z.Message1, header.AudioType.SYST)
            'interfonico
            msg01 = convMSGID(z.Message2, header.AudioType.MSG)
            'equalizzatore
            eql = convEQUALIZER(z)
            'zac info
            zinfo = convZACINFO(z.line_ctrl, z.amp_ctrl, z.auto_vol, z.music, z.Message1.enable, z.Message2.enable, z.line2_ctrl, z.en_seconda_linea)
            'remote auto vol
            remAutoVol = CType(z.auto_vol, Byte)
            'crc della musica
            crc0 = calculate_crc(z.Message1, header.RepoType.msg, z.settings.IsMzv2()).bytes
            ' Both CRCs use the message repository type and the is_mzv2 flag from the amplifier
            ' settings. They are packed after the equaliser and info bytes, not next to the
            ' message IDs.
            crc1 = calculate_crc(z.Message2, header.RepoType.msg, z.settings.IsMzv2()).bytes

            'parametri custom hardware
            Dim zgpio_ind() As Byte = set_hw_settings(z.settings)

            'nome
            zname = convNAME(z.name)
            'tipo
            If z.tipo_zac = "AB" OrElse z.tipo_zac = "V2" Then
                ' AB and V2 amplifiers share the base type 2; every other tipo_zac value gets base
                ' type 1. The aux music flags are added in the high nibble.
                ztype = convSlotTypeZAC(True, z.aux1, z.aux2, z.MusicAuxL)
            Else
                ztype = convSlotTypeZAC(False, z.aux1, z.aux2, z.MusicAuxL)
            End If


            'contatto gpi
            gpi = conv2GPIC(z.ContactInput1, z.ContactInput2)

            'volume rem

            remVol = BitConverter.GetBytes(z.music_vol)(0)

            'costruzione array zac
            Dim j As Integer = 0
            ' The ZAC payload order is: GPI pair byte, remote volume, alarm message ID, intercom
            ' message ID, equaliser bytes, zinfo bits, auto-volume byte, the two CRCs, and the 4
            ' hardware setting bytes from set_hw_settings.
            PackBytes(slot_array, gpi, j)
            PackBytes(slot_array, remVol, j)
            PackBytes(slot_array, msg00, j) '' Prima erano allarme e interfonico Allarme Fw viene tolto e crc nuovo
            PackBytes(slot_array, msg01, j)
            PackBytes(slot_array, eql, j)
            PackBytes(slot_array, zinfo, j)
            ' CType throws OverflowException if auto_vol is outside 0..255. Any positive auto_vol
            ' also sets bit 5 of zinfo.
            PackBytes(slot_array, remAutoVol, j)
            PackBytes(slot_array, crc0, j) '' Prima erano allarme e interfonico
            PackBytes(slot_array, crc1, j)
            PackBytes(slot_array, zgpio_ind, j)

            'costruzione array da iniettare nella linea
            j = 0
            PackBytes(output_array, bid, j)
            PackBytes(output_array, ztype, j)
            PackBytes(output_array, zname, j)
            PackBytes(output_array, slot_array, j)
            convZAC = output_array

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while convZAC :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds the mixer descriptor. The bus id comes from fakeBus rather than a real bus field, and
    ''' the type code is always 3.
    ''' </summary>
    Public Function convMML(ByVal m As tMML) As Byte()
        'Parametri da passare:
        'bus id
        Dim bid As Byte
        Dim tipo As Byte 'tipo
        Dim volume As Byte
        Dim eql As Byte()
        Dim output_array(31) As Byte
        Dim slot_array(19) As Byte
        Dim mname As Byte()        'name
        Dim minfo As Byte

        'bus id
        bid = convZAC_SLU_BUSID(m.fakeBus)

        'tipo
        tipo = convSlotTypeMML()

        'NOME
        mname = convNAME(m.name)

        'volume uscita
        volume = BitConverter.GetBytes(m.out_vol)(0)

        'equalizzatore sulle uscite
        eql = convEQUALIZER_MML(m)

        'info macchine a stati
        minfo = convMMLINFO(m.integrita_ctrl, m.en_mvl)


        'costruzione del payload

        Dim i0 As Integer = 0
        ' Reserved filler from xRFUx keeps the payload at fixed offsets: one reserved byte, the
        ' output volume, four reserved bytes, the output equaliser, the state-machine info byte,
        ' then nine reserved bytes.
        PackBytes(slot_array, xRFUx(1), i0) ' Reset CRC al posto di alcune riserve
        PackBytes(slot_array, volume, i0)
        PackBytes(slot_array, xRFUx(4), i0)
        PackBytes(slot_array, eql, i0)
        PackBytes(slot_array, minfo, i0)
        PackBytes(slot_array, xRFUx(9), i0)

        'costruzione del PDU descriptor

        i0 = 0
        PackBytes(output_array, bid, i0)
        PackBytes(output_array, tipo, i0)
        PackBytes(output_array, mname, i0)
        PackBytes(output_array, slot_array, i0)
        convMML = output_array

    End Function


    ''' <summary>
    ''' Returns the four per-amplifier line test parameters, in the order the ZAC payload expects at
    ''' its end: fail threshold, test window, voltage delta, load delta.
    ''' </summary>
    Public Function set_hw_settings(zSett As ZacSettings) As Byte()
        Dim tmp(3) As Byte
        tmp(0) = zSett.line_fail_threshold
        tmp(1) = zSett.line_test_window
        tmp(2) = zSett.delta_v
        tmp(3) = zSett.delta_load
        Return tmp
    End Function


    ''' <summary>
    ''' Builds the descriptor for a unit slaved to a ZAC master. Its payload holds only the
    ''' configuration byte, the master's byte id and 16 reserved bytes.
    ''' </summary>
    Public Function convSAC(ByVal s As tSAC) As Byte()
        'Parametri da passare:
        'bus id
        Dim bid As Byte
        'config
        Dim cfg As Byte
        'zacmaster
        Dim sm As Byte
        Dim sname As Byte()        'name
        Dim stype As Byte        'tipo
        Dim output_array(31) As Byte
        Dim slot_array(19) As Byte


        'bus id
        bid = convZAC_SLU_BUSID(s.fakeBus)
        'config
        cfg = convSACCFG(s.autovol)
        'zacmaster
        sm = convSACZACM(s.slotZac)
        'name
        sname = convNAME(s.name)
        'tipo
        stype = &H2

        'wrapper per l'operazione di compilazione
        'costruzione array slot
        Dim j As Integer = 0
        PackBytes(slot_array, cfg, j)      '1byte
        PackBytes(slot_array, sm, j)       '1byte
        PackBytes(slot_array, xRFUx(16), j)   '16byte riservati
        'costruzione array da iniettare nella linea
        j = 0
        PackBytes(output_array, bid, j)    '1byte
        PackBytes(output_array, stype, j)  '1byte
        PackBytes(output_array, sname, j)  '14byte
        PackBytes(output_array, slot_array, j)    'dal 17esimo 
        convSAC = output_array

    End Function

    Public Function convZACINFO(ByVal lineCTRL As Boolean, ByVal ampCTRL As Boolean, ByVal autoVOL As Integer, ByVal music As Boolean, ByVal enm0 As Boolean, ByVal enm1 As Boolean, line2CTRL As Boolean, seconda_linea_abilitata As Boolean) As Byte
        Dim a As Byte = &H0
        If lineCTRL Then a = a Or &H80 ' se c'è il bit1*2^7 altrimenti è NON ATTIVO
        If ampCTRL Then a += &H40 ' se c'è il bit1*2^6 altrimenti è NON ATTIVO
        If autoVOL > 0 Then a += &H20 ' se c'è il bit1*2^5 altrimenti è NON ATTIVO
        If music Then a += &H10 ' se c'è il bit1*2^4 altrimenti è NON ATTIVO
        If line2CTRL Then a += &H8 ' se c'è il bit1*2^3 altrimenti è NON ATTIVO
        If seconda_linea_abilitata Then a += &H4 ' se c'è il bit1*2^2 altrimenti è NON ATTIVO
        If enm1 Then a += &H2 ' se c'è il bit1*2^1 altrimenti è NON ATTIVO
        If enm0 Then a += &H1 ' se c'è il bit1*2^0 altrimenti è NON ATTIVO

        Return a
    End Function

    ''' <summary>
    ''' Bit 1 enables MVL and bit 0 enables integrity control, so both flags together give 3.
    ''' </summary>
    Public Function convMMLINFO(ByVal integrityCTRL As Boolean, ByVal abilita_mvl As Boolean) As Byte
        Dim r As Byte = &H0
        If abilita_mvl Then r += &H2
        If integrityCTRL Then r += &H1
        Return r

    End Function


    ''' <summary>
    ''' The low nibble holds the base type (2 or 1) and the high nibble holds the aux music flags.
    ''' For example, an AB amplifier with only aux1 gives 0x02+0x10 = 0x12.
    ''' </summary>
    Public Function convSlotTypeZAC(ByVal zac_ab As Boolean, musica_aux1 As Boolean,
                                    musica_aux2 As Boolean, musica_auxl As Boolean)
        Dim r As Byte = &H0
        If zac_ab Then
            r = &H2
        Else
            r = &H1
        End If
        If musica_aux1 Then r += &H10 '(esattamente 0010000)
        If musica_aux2 Then r += &H20
        If musica_auxl Then r += &H30

        Return r
    End Function

    ''' <summary>
    ''' The fixed type codes are 3 for MML, 5 for MIU and 4 for MNL. ZAC types use 1 or 2 in the low
    ''' nibble.
    ''' </summary>
    Public Function convSlotTypeMML()
        Return CType(&H3, Byte)
    End Function

    Public Function convSlotTypeMIU()
        Return CType(&H5, Byte)
    End Function
    Public Function convSlotTypeMNL()
        Return CType(&H4, Byte)
    End Function


    ''' <summary>
    ''' crea array di byte pdu di tipo zac
    ''' </summary>
    ''' <param name="coll">collezione oggetti zac</param>
    ''' <param name="bIMP">byte di importanza allarme</param>
    ''' <returns>true or false</returns>
    Public Function analyzeZAC(ByVal coll As List(Of tZAC), ByVal bIMP As Byte) As Boolean
        ' As analyzeMIU: one event per enabled contact input (numbered 0 and 1, as LoopCompiler
        ' numbers them) that has a destination compiled here, then the slot descriptor.
        Dim z_data_bits(1) As Byte
        Try
            For Each z As tZAC In coll
                Dim z_bid As Byte = convZAC_SLU_BUSID(z.bus)
                Dim gpis() As Types.gpiconf = {z.ContactInput1, z.ContactInput2}
                For g As Integer = 0 To 1
                    Dim ep = gpis(g).exPack
                    If gpis(g).ENABLE = header.GPIEN.ENABLED AndAlso Not String.IsNullOrEmpty(ep.destination) AndAlso (Not z.Oid.StartsWith("1") OrElse ep.destination.StartsWith("1") OrElse ep.destination.StartsWith("G")) Then
                        compileEVENT(bIMP, SOURCE_TYPE.busZAC_GPI, z_bid, g, setOPT_EV(ep), setEP_ID(compilePE(ep)), setDT_ID(compileADDR(ep.destination, ep.destination)), z_data_bits, False)
                    End If
                Next
                convSLOT(z)
            Next
            analyzeZAC = True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyseZac :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            analyzeZAC = False
        End Try
    End Function

    ''' <summary>
    ''' crea array di byte pdu di tipo miu
    ''' </summary>
    ''' <param name="coll">collezione double mapped oggetti miu</param>
    ''' <param name="bIMP">byte di importanza allarme</param>
    ''' <returns>true or false</returns>
    Public Function analyzeMIU(ByVal coll As List(Of MiuModule.MiuBus), ByVal bIMP As Byte) As Boolean
        ' Each MIU produces one event per enabled logical input that has a destination, and then
        ' one slot descriptor.
        Dim z As tMIU
        Dim z_bits(15) As Byte
        Dim z_bid As Byte
        Dim z_mask As Byte
        Dim emsg() As Byte
        Dim dmsg() As Byte
        Dim ev As Byte

        Try


            ' A two-byte zero array passed to every compileEVENT call in this run.
            Dim z_data_bits(1) As Byte
            For Each z In coll

                ' The MIU's bus id is included in every event it generates, as the source of the
                ' event.
                z_bid = convZAC_SLU_BUSID(z.bus)

                z_mask = z.in_mask

                'iterazione sui bit di ingresso per il cross-compile delle singole task
                '******Input Logic 1
                If (z_mask And &H1) Then
                    ' If the MIU's Oid starts with "1", only destinations starting with "1" or "G"
                    ' are compiled; any other Oid compiles any destination. For example, Oid
                    ' "1..." with destination "2..." produces no event. A Nothing Oid or
                    ' destination throws here and makes the function return False.
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_1.exPack.destination.StartsWith("1") OrElse z.gpi_1.exPack.destination.StartsWith("G")) Then
                        Dim pe1() As Byte = compilePE(z.gpi_1.exPack)
                        emsg = setEP_ID(pe1)
                        emsg = setEP_ID(pe1)
                        ' The PE ID is compiled even when the destination is empty, but no address
                        ' or event is produced in that case.
                        If z.gpi_1.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_1.exPack.destination, z.gpi_1.exPack.destination))
                            ev = setOPT_EV(z.gpi_1.exPack)
                            ' The fourth argument is the logical input number (1 to 8), matching
                            ' the in_mask bit tested above. The other fixed arguments are
                            ' identical for all eight inputs.
                            compileEVENT(bIMP, 10, z_bid, 1, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 2
                If (z_mask And &H2) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_2.exPack.destination.StartsWith("1") OrElse z.gpi_2.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_2.exPack))
                        If z.gpi_2.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_2.exPack.destination, z.gpi_2.exPack.destination))
                            ev = setOPT_EV(z.gpi_2.exPack)
                            compileEVENT(bIMP, 10, z_bid, 2, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 3
                If (z_mask And &H4) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_3.exPack.destination.StartsWith("1") OrElse z.gpi_3.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_3.exPack))
                        If z.gpi_3.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_3.exPack.destination, z.gpi_3.exPack.destination))
                            ev = setOPT_EV(z.gpi_3.exPack)
                            compileEVENT(bIMP, 10, z_bid, 3, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 4
                If (z_mask And &H8) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_4.exPack.destination.StartsWith("1") OrElse z.gpi_4.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_4.exPack))
                        If z.gpi_4.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_4.exPack.destination, z.gpi_4.exPack.destination))
                            ev = setOPT_EV(z.gpi_4.exPack)
                            compileEVENT(bIMP, 10, z_bid, 4, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If

                '******Input Logic 5
                If (z_mask And &H10) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_5.exPack.destination.StartsWith("1") OrElse z.gpi_5.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_5.exPack))
                        If z.gpi_5.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_5.exPack.destination, z.gpi_5.exPack.destination))
                            ev = setOPT_EV(z.gpi_5.exPack)
                            compileEVENT(bIMP, 10, z_bid, 5, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 6
                If (z_mask And &H20) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_6.exPack.destination.StartsWith("1") OrElse z.gpi_6.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_6.exPack))
                        If z.gpi_6.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_6.exPack.destination, z.gpi_6.exPack.destination))
                            ev = setOPT_EV(z.gpi_6.exPack)
                            compileEVENT(bIMP, 10, z_bid, 6, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 7
                If (z_mask And &H40) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_7.exPack.destination.StartsWith("1") OrElse z.gpi_7.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_7.exPack))
                        If z.gpi_7.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_7.exPack.destination, z.gpi_7.exPack.destination))
                            ev = setOPT_EV(z.gpi_7.exPack)
                            compileEVENT(bIMP, 10, z_bid, 7, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                '******Input Logic 8
                If (z_mask And &H80) Then
                    If Not z.Oid.StartsWith("1") OrElse (z.gpi_8.exPack.destination.StartsWith("1") OrElse z.gpi_8.exPack.destination.StartsWith("G")) Then
                        emsg = setEP_ID(compilePE(z.gpi_8.exPack))
                        If z.gpi_8.exPack.destination <> "" Then
                            dmsg = setDT_ID(compileADDR(z.gpi_8.exPack.destination, z.gpi_8.exPack.destination))
                            ev = setOPT_EV(z.gpi_8.exPack)
                            compileEVENT(bIMP, 10, z_bid, 8, ev, emsg, dmsg, z_data_bits, False)
                        End If
                    End If
                End If
                'crea lo descriptor field e lo slot
                convSLOT(z)
            Next
            analyzeMIU = True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyseMiu :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            ' Descriptors and events produced before the exception are not removed from the
            ' tables.
            analyzeMIU = False
        End Try

    End Function


    ''' <summary>
    ''' Takes fields 1 and 2 of a colon-separated id, joins them and parses the result as hex; field
    ''' 0 is ignored. For example, "x:1:3" becomes &amp;H13 = 19. An id with fewer than three fields
    ''' throws, and a value above 255 overflows the Byte conversion.
    ''' </summary>
    Public Function set_dest_masters(m As String) As Byte
        Dim slot_n As String = m.Split(":"c)(1)
        Dim mst_n As String = m.Split(":"c)(2)
        Return CType(Val("&H" + slot_n + mst_n), Byte)
    End Function
    ''' <summary>
    ''' crea array di byte pdu di tipo zac e mnl
    ''' </summary>
    ''' <param name="zs">object tZAC or tSAC</param>
    Public Sub convSLOT(ByVal zs As Object)
        ' If the object matches none of the four types, this 32-byte zero array is appended as it
        ' is.
        Dim slot_payload(31) As Byte
        If TypeOf zs Is ZacModule.ZacZone Then
            slot_payload = convZAC(zs)
        ElseIf TypeOf zs Is tSAC Then
            slot_payload = convSAC(zs)
        ElseIf TypeOf zs Is MmlModule.MmlBus Then
            slot_payload = convMML(zs)
        ElseIf TypeOf zs Is MiuModule.MiuBus Then
            slot_payload = convMIU(zs)
        End If
        ' Each call grows tableSLOTS by one descriptor, so slot positions follow the order in
        ' which the analyze functions are called.
        tableSLOTS = ArrayConcat(tableSLOTS, slot_payload)

    End Sub

    Public Sub analyzeSAC(ByVal coll As ICollection, ByVal bIMP As Byte)
        Dim z As tSAC
        ' OfType silently skips items that are not tSAC. Unlike analyzeMML, any exception
        ' propagates to the caller.
        For Each z In coll.OfType(Of tSAC)()
            convSLOT(z)
        Next
    End Sub
    ''' <summary>
    ''' crea array di byte pdu di tipo mml
    ''' </summary>
    ''' <param name="coll">collezione doble mapped di object mml</param>
    ''' <param name="bIMP">byte importanza allarme</param>
    ''' <returns>true or false</returns>
    Public Function analyzeMML(ByVal coll As ICollection, ByVal bIMP As Byte) As Boolean
        Dim z As tMML
        Try
            ' Items that are not tMML are skipped. The first failure stops the loop, and
            ' descriptors already appended stay in tableSLOTS.
            For Each z In coll.OfType(Of tMML)()
                convSLOT(z)
            Next
            analyzeMML = True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyseMMl :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            analyzeMML = False
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Set only through SetPlant.
    ''' </summary>
    Private _plant As plant.tPLANT

#Region "SAC PREPARATION"
    ''' <summary>
    ''' effettua la conversione da stringa id di zacmaster a byte id
    ''' tutti gli zac vanno configurati in slave-> zac master
    ''' </summary>
    ''' <param name="zacmaster">stringa id</param>
    ''' <returns>byte</returns>
    Public Function convSACZACM(ByVal zacmaster As String) As Byte
        ' Uses the same rule as set_dest_masters: fields 1 and 2 of the master id are read as one
        ' hex byte, so "x:2:A" gives &H2A = 42.
        Dim s1 = zacmaster.Split(":"c)(1)
        Dim s2 = zacmaster.Split(":"c)(2)
        convSACZACM = CType(Val("&H" + s1 + s2), Byte)
    End Function
    ''' <summary>
    ''' effettua la conversione del flag autovolume nel byte di configurazione
    ''' </summary>
    ''' <param name="autovol">abilitazione autovolume</param>
    ''' <returns>byte</returns>
    Public Function convSACCFG(ByVal autovol As Boolean) As Byte
        'byte risultante
        Dim si As Integer = &H0
        ' Auto volume is bit 5 (0x20), the same bit position convZACINFO uses for auto volume.
        If autovol Then si += &H20
        Return CType(si, Byte)
    End Function

#End Region
    ''' <summary>
    ''' Suffix added to V2 amplifier message file names before their IDs and CRCs are computed.
    ''' </summary>
    Private Const _MZV2AUDIO As String = " (MZv2)"

End Module
