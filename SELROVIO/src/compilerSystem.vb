Imports System.Linq
Imports TORVEREX
Imports TORVEREX.Funzioni
Imports compilerLIB = SELROVIO.compilerLIB


Module compilerSYSTEM
    ''' <summary>
    ''' Shared module state read by _compile_manual_msg and convAUTH, so SetPlant must run before
    ''' either of them.
    ''' </summary>
    Dim _plant As plant.tPLANT

    Sub SetPlant(plant As plant.tPLANT)
        _plant = plant
    End Sub

    ''' <summary>
    ''' Copies the MZAB gpi settings and zone messages onto every ZacModule.ZacZone in the plant's slu slots
    ''' and in every ECU's slots, and sets the slu mzonegpi flags to match. The results are written
    ''' back through ProjMan.update_slu_proj and _plant.UpdateEcu.
    ''' </summary>
    Sub _compile_manual_msg(ByVal _mmEV6ZGPI0 As Types.gpiconf, ByVal _mmEV6ZGPI1 As Types.gpiconf, ByVal _mmMZABGPI0 As Types.gpiconf, ByVal _mmMZABGPI1 As Types.gpiconf, ByVal _zone0_filemsg As Types.MessageSettings, ByVal _zone1_filemsg As Types.MessageSettings)
        Try


            Dim tempSLU As SluDevice.SluRecord = _plant.plant_slu
            Dim tempZAC As ZacModule.ZacZone = New ZacModule.ZacZone()
            Dim tempSLU2 = New SluDevice.SluRecord()
            Dim tempECU As EcuModule.Ecu = New EcuModule.Ecu()


            Dim EV6ZGPI0Enabled As Boolean = _mmEV6ZGPI0.ENABLE = 1
            Dim EV6ZGPI1Enabled As Boolean = _mmEV6ZGPI1.ENABLE = 1

            Dim MZABGPI0Enabled As Boolean = _mmMZABGPI0.ENABLE = 1
            Dim MZABGPI1Enabled As Boolean = _mmMZABGPI1.ENABLE = 1


            ' Replacements go into the clone held by tempSLU2 while the loop enumerates
            ' _plant.slu.slot, so the enumerated collection is not modified during the loop.
            tempSLU2.slot = tempSLU.slot.Clone()

            For Each tempZAC In _plant.plant_slu.slot.Values.OfType(Of ZacModule.ZacZone)
                ' The slot key is the third colon-separated field of bus. For example, bus "0:1:5"
                ' gives key 5. A bus with fewer than three fields throws, and the outer Catch
                ' reports it.
                Dim i As Integer = CInt(tempZAC.bus.Split(":")(2))

                ' When enabled, the zone's gpi configuration and message are taken as given. When
                ' disabled, only the enable flags are cleared, and the other stored settings stay
                ' in place.
                If MZABGPI0Enabled Then
                    tempSLU.MultiZoneContactInput1.ENABLE = 1
                    tempZAC.MasterContactInput1 = _mmMZABGPI0
                    tempZAC.MasterMessage1 = _zone0_filemsg
                    tempZAC.MasterMessage1 = _zone0_filemsg
                Else
                    tempSLU.MultiZoneContactInput1.ENABLE = 0
                    tempZAC.MasterContactInput1.ENABLE = 0
                    tempZAC.MasterMessage1.enable = False
                End If

                If MZABGPI1Enabled Then
                    tempSLU.MultiZoneContactInput2.ENABLE = 1
                    tempZAC.MasterContactInput2 = _mmMZABGPI1
                    tempZAC.MasterMessage2 = _zone1_filemsg
                    tempZAC.MasterMessage2 = _zone1_filemsg
                Else
                    tempSLU.MultiZoneContactInput2.ENABLE = 0
                    tempZAC.MasterContactInput2.ENABLE = 0
                    tempZAC.MasterMessage2.enable = False
                End If

                ' Remove comes before Add so that key i ends up holding the updated ZacModule.ZacZone
                ' exactly once.
                tempSLU2.slot.Remove(i)
                tempSLU2.slot.Add(i, tempZAC)
            Next
            tempSLU.slot = tempSLU2.slot.Clone()
            ProjMan.update_slu_proj(tempSLU, _plant)


            ' Each ECU gets the same treatment. tempECU is reused across ECUs, and its slot is
            ' reset from a clone of the current ECU on each pass.
            For i = 0 To _plant.lista_ecu.Count - 1
                If _plant.lista_ecu.Count <> 0 Then

                    Dim currentECU As EcuModule.Ecu = _plant.lista_ecu.Item(i)

                    tempECU.slot = currentECU.slot.Clone()
                    For Each tempZAC In currentECU.slot.Values.OfType(Of ZacModule.ZacZone)
                        Dim j As Integer = CInt(tempZAC.bus.Split(":")(2))

                        If MZABGPI0Enabled Then
                            tempSLU.MultiZoneContactInput1.ENABLE = 1
                            tempZAC.MasterContactInput1 = _mmMZABGPI0
                            tempZAC.MasterMessage1 = _zone0_filemsg
                            tempZAC.MasterMessage1 = _zone0_filemsg
                        Else
                            tempSLU.MultiZoneContactInput1.ENABLE = 0
                            tempZAC.MasterContactInput1.ENABLE = 0
                            tempZAC.MasterMessage1.enable = False
                        End If

                        If MZABGPI1Enabled Then
                            tempSLU.MultiZoneContactInput2.ENABLE = 1
                            tempZAC.MasterContactInput2 = _mmMZABGPI1
                            tempZAC.MasterMessage2 = _zone1_filemsg
                            tempZAC.MasterMessage2 = _zone1_filemsg
                        Else
                            tempSLU.MultiZoneContactInput2.ENABLE = 0
                            tempZAC.MasterContactInput2.ENABLE = 0
                            tempZAC.MasterMessage2.enable = False
                        End If

                        tempECU.slot.Remove(j)
                        tempECU.slot.Add(j, tempZAC)

                    Next
                    currentECU.slot = tempECU.slot.Clone()


                    ' Changes reach the plant through UpdateEcu rather than by writing back into
                    ' the list element.
                    _plant.UpdateEcu(currentECU)


                End If


            Next



        Catch ex As Exception
            ' The error is shown as a flyout and then rethrown to the caller.
            FlyoutMessageHelper.Show("Error", "An error occurred while _compile_manual_msg :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Passes the slu's mgpi1 and mgpi2 as the EV6Z inputs, mzonegpi1 and mzonegpi2 as the MZAB
    ''' inputs, and the zone1 and zone2 messages. Errors inside _compile_manual_msg are reported
    ''' there and rethrown, so this Catch also returns False for them.
    ''' </summary>
    Function analyzeMANUALMSG(ByVal slu As SluDevice.SluRecord, ByVal bIMP As Byte) As Boolean

        Try
            _compile_manual_msg(slu.MultiContactInput1, slu.MultiContactInput2, slu.MultiZoneContactInput1, slu.MultiZoneContactInput2, slu.mmsg_zone1,
                                slu.mmsg_zone2)
            Return True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyzeMANUALMSG :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try
    End Function

    Function convCheckLPSV(ByVal check As Boolean) As Byte
        If check = True Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns 0 when spare is False, 1 for spare alone, and 3 for spare with share.
    ''' </summary>
    Function convSPARE(ByVal spare As Boolean, ByVal share As Boolean) As Byte
        If spare = False Then
            Return &H0
        ElseIf spare = True AndAlso share = False Then
            Return &H1
        ElseIf spare = True AndAlso share = True Then
            Return &H3
        Else
            Return &H1
        End If
    End Function

    Function convCheckGPI(ByVal check As Boolean) As Byte
        If check = True Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The Integer narrows to Byte, so a value outside 0 to 255 throws an OverflowException.
    ''' convMANUALMSG behaves the same way.
    ''' </summary>
    Function convTERM(ByVal term As Integer) As Byte
        Return term
    End Function

    Function convMANUALMSG(ByVal mmsg As Integer) As Byte
        Return mmsg
    End Function

    ''' <summary>
    ''' Builds a 16-byte block with Pwd2 in bytes 0–1 and Pwd3 in bytes 2–3, in BitConverter byte
    ''' order, and zeros elsewhere. For example, "1234" is 0x04D2 and is stored as D2 04. An empty
    ''' or null password gives 0, and a non-numeric value or one over 65535 makes CUShort throw.
    ''' </summary>
    Function convAUTH() As Byte()

        Dim AUT As Byte() = New Byte(15) {} '16 bytes

        Dim pwd2 As UInt16 = If(Not (String.IsNullOrEmpty(_plant.Pwd2)), CUShort(_plant.Pwd2), 0US)
        Dim pwd3 As UInt16 = If(Not (String.IsNullOrEmpty(_plant.Pwd3)), CUShort(_plant.Pwd3), 0US)

        Array.Copy(BitConverter.GetBytes(pwd2), 0, AUT, 0, 2)
        Array.Copy(BitConverter.GetBytes(pwd3), 0, AUT, 2, 2)
        Return AUT
    End Function

    ''' <summary>
    ''' Both overloads return a new 28-byte array of zeros.
    ''' </summary>
    Function convEXP() As Byte()
        Dim EXP As Byte() = New Byte(27) {} '28 bytes

        Return EXP
    End Function

    Function convEXP(ByVal n As Integer) As Byte()
        Dim EXP As Byte() = New Byte(27) {} '28 bytes

        Return EXP
    End Function


    ''' <summary>
    ''' For each ECU, passes a 2-byte status to PackBytes at index into a 26-byte buffer. The first
    ''' status byte stays 0, and the second is 1 when hasBCK is set.
    ''' </summary>
    Public Function convECUS(ByVal e As List(Of EcuModule.Ecu)) As Byte()
        Dim ECUn As Byte() = New Byte(25) {} '26 bytes
        Dim status As Byte() = New Byte(1) {} '2 bytes

        Dim index As Integer = 0
        For i = 0 To e.Count - 1
            If e(i).hasBCK Then
                status(1) = &H1
                compilerLIB.PackBytes(ECUn, status, index)
            Else
                status(1) = &H0
                compilerLIB.PackBytes(ECUn, status, index)
            End If
        Next

        Return ECUn

    End Function

    ''' <summary>
    ''' Returns two zero bytes for any ECU.
    ''' </summary>
    Function convECU(ByVal t As EcuModule.Ecu) As Byte()

        Dim ecu_stat As Byte() = New Byte() {0, 0}

        Return ecu_stat

    End Function

    ''' <summary>
    ''' Adds one event per enabled contact input of the SLU, as compilerSLOT.analyzeZAC does for a
    ''' zone, then sets tableSLU to the lenSLU-byte system record, zero after its last field. Bytes
    ''' 6-9 hold the loop id, most significant byte first, where LoopCompiler.CancellaIdSlu writes it.
    ''' </summary>
    Function analyzeSLU(ByVal slu As SluDevice.SluRecord, ByVal bIMP As Byte) As Boolean
        Try
            Dim bid As Byte = compilerLIB.convZAC_SLU_BUSID(slu.bus)
            Dim gpis() As Types.gpiconf = {slu.ContactInput1, slu.ContactInput2}
            For g As Integer = 0 To 1
                Dim ep = gpis(g).exPack
                If gpis(g).ENABLE = header.GPIEN.ENABLED AndAlso Not String.IsNullOrEmpty(ep.destination) AndAlso (Not slu.oid.StartsWith("1") OrElse ep.destination.StartsWith("1") OrElse ep.destination.StartsWith("G")) Then
                    compilerLIB.compileEVENT(bIMP, compilerLIB.SOURCE_TYPE.busSLU_GPI, bid, g, compilerLIB.setOPT_EV(ep), compilerLIB.setEP_ID(compilerLIB.compilePE(ep)), compilerLIB.setDT_ID(compilerLIB.compileADDR(ep.destination, ep.destination)), New Byte(1) {}, False)
                End If
            Next

            Dim loopID As Byte() = BitConverter.GetBytes(slu.slu_loop_id)
            Array.Reverse(loopID)
            Dim rec As Byte() = New Byte(compilerLIB.lenSLU - 1) {}
            Dim ind As Integer = 0
            compilerLIB.PackBytes(rec, bid, ind)
            compilerLIB.PackBytes(rec, convSPARE(slu.hasBCK, slu.hasSHR), ind)
            compilerLIB.PackBytes(rec, compilerLIB.convCRCL(), ind)
            compilerLIB.PackBytes(rec, loopID, ind)
            compilerLIB.PackBytes(rec, compilerLIB.convNAME(slu.name), ind)
            compilerLIB.PackBytes(rec, convTERM(slu.terminal_mode), ind)
            compilerLIB.PackBytes(rec, CByte(slu.CountryVersion), ind)
            compilerLIB.PackBytes(rec, convCheckGPI(slu.checkGPI), ind)
            compilerLIB.PackBytes(rec, convCheckLPSV(slu.LPSmartVolume), ind)
            compilerLIB.PackBytes(rec, CByte(slu.low_power_test_period), ind)
            compilerLIB.PackBytes(rec, CByte(slu.low_power_test_duration), ind)
            compilerLIB.PackBytes(rec, convMANUALMSG(slu.manual_msg), ind)
            compilerLIB.PackBytes(rec, Funzioni.convNUM(slu.manual_msg_time), ind)
            ' The input packs must already be in tablePE (events above) for conv2GPIP to find them.
            compilerLIB.PackBytes(rec, compilerLIB.conv2GPIC(slu.ContactInput1, slu.ContactInput2), ind)
            compilerLIB.PackBytes(rec, compilerLIB.conv2GPIP(slu.ContactInput1.exPack, slu.ContactInput2.exPack), ind)
            compilerLIB.PackBytes(rec, compilerLIB.conv2MANUALMSG(slu.MultiContactInput1, slu.MultiContactInput2, slu.MultiZoneContactInput1, slu.MultiZoneContactInput2), ind)
            compilerLIB.PackBytes(rec, compilerLIB.conv2MSGC(slu.mmsg_zone1.enable, slu.mmsg_zone2.enable), ind)
            compilerLIB.PackBytes(rec, compilerLIB.convMSGID(slu.mmsg_zone1, header.AudioType.MSG_ZAC), ind)
            compilerLIB.PackBytes(rec, compilerLIB.convMSGID(slu.mmsg_zone2, header.AudioType.MSG_ZAC), ind)
            For Each a As Types.audioBUS In {slu.KeyboardAudio, slu.AuxAudio, slu.SecondAuxAudio}
                compilerLIB.PackBytes(rec, CByte(If(a.en, 1, 0)), ind)
                compilerLIB.PackBytes(rec, compilerLIB.convEQUALIZER(a), ind)
            Next
            compilerLIB.PackBytes(rec, convAUTH(), ind)
            compilerLIB.PackBytes(rec, convECUS(_plant.lista_ecu), ind)
            compilerLIB.tableSLU = rec
            Return True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyzeSLU :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends to compilerLIB.tableDAB a header row, then one row for each id from 1 to 999, giving
    ''' 1000 rows per call without clearing earlier rows. Each row is two xRFUx bytes followed by a
    ''' 2-byte address, or FF FF when the id has no usable entry.
    ''' </summary>
    Function analyzeDAB(ByVal myDAB As List(Of Selection.tDABENTRY), ByVal plant As plant.tPLANT, ByVal isMaster As Boolean) As Boolean
        Try

            Dim div As Byte() = {&HFF, &HFF}
            compilerLIB.tableDAB.Add(compilerLIB.ArrayConcat(compilerLIB.xRFUx(2), div))

            For i = 1 To 999

                ' When several used entries share an id, First picks the earliest one in the list.
                If myDAB.Any(Function(s) s.get_id() = i AndAlso s.isUsed) Then
                    Dim tmp As Selection.tDABENTRY = myDAB.First(Function(s) s.get_id() = i AndAlso s.isUsed)

                    Dim groups = Funzioni.GetUserGroupsByPlantId(plant.Id)

                    If tmp.get_oid().StartsWith("G") Then

                        ' On a master, oids starting with GL are written as {0, 0, FF, FF}. Other
                        ' group oids must match a key among the plant's user groups, or they get
                        ' the same row.
                        If isMaster And tmp.get_oid().StartsWith("GL") Then
                            compilerLIB.tableDAB.Add({0, 0, &HFF, &HFF})
                            Continue For
                        End If

                        If Not groups.Any(Function(g) g.key = tmp.get_oid()) Then
                            compilerLIB.tableDAB.Add({0, 0, &HFF, &HFF})
                            Continue For
                        End If

                        div = compilerLIB.setDT_ID(compilerLIB.convADDR(tmp.get_addr(), tmp.get_oid()))

                    Else
                        ' A non-group oid gets an address only when its first colon-separated
                        ' field equals plant.Id. For example, oid "7:3" matches a plant whose Id
                        ' is "7".
                        If plant.Id = tmp.get_oid().Split(":")(0).ToString() Then
                            div = compilerLIB.setDT_ID(compilerLIB.convADDR(tmp.get_addr(), tmp.get_oid()))
                        Else
                            div = {&HFF, &HFF}
                        End If
                    End If
                Else

                    div = {&HFF, &HFF}
                End If
                compilerLIB.tableDAB.Add(compilerLIB.ArrayConcat(compilerLIB.xRFUx(2), div))
            Next

            Return True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while analyze dab :." + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try
    End Function


End Module
