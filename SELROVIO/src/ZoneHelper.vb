Imports TORVEREX

Public Class ZoneHelper

    ''' <summary>
    ''' Clones into destinationZone through CloneZac and saves the zone only if that succeeds. The
    ''' zone is saved under the plant named by the Oid prefix before the first colon. CloneZac
    ''' reports its own failures.
    ''' </summary>
    Public Shared Function CopyZoneParameters(sourceZone As TORVEREX.ZacModule.ZacZone, destinationZone As TORVEREX.ZacModule.ZacZone) As Boolean
        Try
            If CloneZac(sourceZone, destinationZone) Then
                Dim plant_d As plant.tPLANT
                ' For an Oid such as 3:12, the lookup key is 3.
                plant_d = Funzioni.ProjMan.get_plant(destinationZone.Oid.Split(":")(0))
                Funzioni.ProjMan.save_zac(plant_d.Id, destinationZone)
                Return True
            End If
            Return False
        Catch ex As Exception
            LoggerHelper.LogError($"Error in CopyZoneParameters: {ex.Message}")
            FlyoutMessageHelper.Show("Error", "An error occurred while copying parameters.", FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the ByRef MML through GetNextMML on whatever owns the zone's slot. If the second bus
    ''' field is 1, the owner is plant.slu. Otherwise it is the ECU whose bus contains the zone's
    ''' bus up to its last colon. Example: bus 2:1:5 uses slu, while bus 2:3:5 searches lista_ecu
    ''' for 2:3:.
    ''' </summary>
    Public Shared Function GetMMLandZAC(src As ZacModule.ZacZone, plant As plant.tPLANT, slotINT As Integer, ByRef MML As MmlModule.MmlBus) As ZacModule.ZacZone
        Dim zac As New ZacModule.ZacZone
        If CType(src.bus.Split(":")(1), Integer) = 1 Then
            plant.plant_slu.GetNextMML(MML, slotINT)
            Return CType(plant.plant_slu.slot(slotINT), ZacModule.ZacZone)
        Else
            Dim ecu As EcuModule.Ecu = plant.lista_ecu.FirstOrDefault(Function(x) x.bus.Contains(src.bus.Substring(0, src.bus.LastIndexOf(":") + 1)))
            ' An ECU with a blank bus counts as no match: an empty tZAC is returned and MML keeps
            ' its incoming value.
            If Not String.IsNullOrWhiteSpace(ecu.bus) Then
                Dim zac_temp As ZacModule.ZacZone = CType(ecu.slot(slotINT), ZacModule.ZacZone)
                ecu.GetNextMML(MML, slotINT)
                Return zac_temp
            End If
        End If
        Return zac
    End Function

    ''' <summary>
    ''' Checks run first: a blank Oid on either zone, then GPI destinations that point outside the
    ''' destination plant. Only these two checks stop the copy before dest changes. After them come
    ''' the audio fields, the GPIs and the MML settings. An MML failure lets copying finish but
    ''' returns False.
    ''' </summary>
    Public Shared Function CloneZac(src As TORVEREX.ZacModule.ZacZone, ByRef dest As TORVEREX.ZacModule.ZacZone) As Boolean
        Try
            If String.IsNullOrEmpty(src.Oid) OrElse String.IsNullOrEmpty(dest.Oid) Then
                LoggerHelper.LogError("CloneZac called with an invalid source or destination zone")
                FlyoutMessageHelper.Show("Error", "Source or destination zone could not be found.".Localize(), FlyoutMessageHelper.FlyoutMessageType.Error)
                Return False
            End If
            ' The GPI check runs only when the plants differ and some GPI destination names a
            ' plant other than dest's. Example: src 1:4, dest 2:7 and gpi_0 destination 1:4 give
            ' prefix 1, not 2, so the check runs.
            If src.Oid.Split(":")(0) <> dest.Oid.Split(":")(0) AndAlso (
                    (src.ContactInput1.exPack.destination IsNot Nothing AndAlso src.ContactInput1.exPack.destination.Split(":")(0) <> dest.Oid.Split(":")(0)) OrElse
                    (src.ContactInput2.exPack.destination IsNot Nothing AndAlso src.ContactInput2.exPack.destination.Split(":")(0) <> dest.Oid.Split(":")(0))
                    ) Then
                Dim check As Boolean = False
                Dim groups = Funzioni.GetUserGroupsByPlantId(dest.Oid.Split(":")(0))
                ' A destination starting with G must be a user-group key of the destination plant.
                ' For gpi_0 this path also needs ENABLE. A disabled gpi_0 with a group destination
                ' falls to Else, where any destination other than the source Oid blocks the copy.
                If src.ContactInput1.ENABLE AndAlso src.ContactInput1.exPack.destination IsNot Nothing AndAlso src.ContactInput1.exPack.destination.StartsWith("G") Then
                    If Not groups.Any(Function(g) g.key = src.ContactInput1.exPack.destination) Then
                        check = True
                    End If
                Else
                    ' A destination equal to the source Oid is allowed, because it is remapped to
                    ' dest.Oid further down.
                    If src.ContactInput1.exPack.destination IsNot Nothing AndAlso src.Oid <> src.ContactInput1.exPack.destination Then
                        check = True
                    End If
                End If
                If src.ContactInput2.exPack.destination IsNot Nothing AndAlso src.ContactInput2.exPack.destination.StartsWith("G") Then
                    If Not groups.Any(Function(g) g.key = src.ContactInput2.exPack.destination) Then
                        check = True
                    End If
                Else
                    If src.ContactInput2.exPack.destination IsNot Nothing AndAlso src.Oid <> src.ContactInput2.exPack.destination Then
                        check = True
                    End If
                End If
                ' Any blocked GPI stops the copy here, before any dest field is written.
                If check Then
                    FlyoutMessageHelper.Show("Error", String.Format("Failed to copy parameters from {0} to destination zone {1}: {2}".Localize(), src.name, dest.name, "Rack slave can't manage the Rack master destination".Localize()), FlyoutMessageHelper.FlyoutMessageType.Error)
                    Return False
                End If
            End If

            ' Clone ZAC base settings

            dest.settings = src.settings

            dest.vol = src.vol

            dest.treb = src.treb

            dest.music_vol = src.music_vol

            dest.music = src.music

            dest.mid = src.mid

            dest.line_ctrl = src.line_ctrl

            ' Only AB and V2 destinations receive the second-line and automatic-volume fields;
            ' other types keep their own values.
            If dest.tipo_zac = "AB" Or dest.tipo_zac = "V2" Then
                ' Clone the dual line settings for AB and V2 zones

                ' Clone ZAC dual line settings
                dest.line2_ctrl = src.line2_ctrl

                ' Clone ZAC dual line enable setting
                dest.en_seconda_linea = src.en_seconda_linea

                ' Clone ZAC automatic volume setting
                dest.auto_vol = src.auto_vol

            End If

            ' Clone the ZAC GPIs
            dest.ContactInput2 = ComponentComparer.CopyGpi(src.ContactInput2)
            dest.ContactInput1 = ComponentComparer.CopyGpi(src.ContactInput1)

            ' A GPI that points at its own zone keeps doing so. With src 1:4 and destination 1:4,
            ' dest 2:7 gets destination 2:7.
            If src.Oid = src.ContactInput2.exPack.destination Then
                dest.ContactInput2.exPack.destination = dest.Oid
            End If

            If src.Oid = src.ContactInput1.exPack.destination Then
                dest.ContactInput1.exPack.destination = dest.Oid
            End If


            ' Clone MML settings
            Dim mmlError As Boolean = False
            Try
                ' The plant id is the Oid prefix and the slot index is the third bus field. A
                ' malformed value throws into the Catch below.
                Dim src_plant = Funzioni.ProjMan.myAudio.FindPlantByPlantId(CType(src.Oid.Split(":")(0), Integer)).Value
                Dim dest_plant = Funzioni.ProjMan.myAudio.FindPlantByPlantId(CType(dest.Oid.Split(":")(0), Integer)).Value
                Dim src_slotINT = CType(src.bus.Split(":")(2), Integer)
                Dim dest_slotINT = CType(dest.bus.Split(":")(2), Integer)
                Dim src_mml As MmlModule.MmlBus = Nothing
                Dim dest_mml As MmlModule.MmlBus = Nothing

                ' The returned tZAC is not used; only the ByRef MML result matters.
                GetMMLandZAC(src, src_plant, src_slotINT, src_mml)
                GetMMLandZAC(dest, dest_plant, dest_slotINT, dest_mml)
                ' Both zones must resolve an MML with an Oid. Otherwise the MML values and the
                ' en_mml and abilita_box_mml flags stay unchanged, and no message is shown.
                If Not IsNothing(src_mml.Oid) AndAlso Not IsNothing(dest_mml.Oid) Then
                    dest.en_mml = src.en_mml
                    dest.abilita_box_mml = src.abilita_box_mml
                    dest_mml.eq_bass = src_mml.eq_bass
                    dest_mml.eq_treb = src_mml.eq_treb
                    dest_mml.eq_mid = src_mml.eq_mid
                    dest_mml.eq_vol = src_mml.eq_vol
                    dest_mml.out_vol = src_mml.out_vol
                    dest_mml.integrita_ctrl = src_mml.integrita_ctrl
                    dest_mml.en_mvl = src_mml.en_mvl
                    ' The MML is saved directly here, apart from the save_zac call in
                    ' CopyZoneParameters.
                    Funzioni.ProjMan.save_mml(dest_plant.Id, dest_mml)
                End If
            Catch ex As Exception
                ' The error is shown and remembered, but copying continues with the remaining
                ' fields.
                AlertHelper.Show("Error", "An error occurred during MML processing: " & ex.Message, True, False)
                mmlError = True
            End Try

            ' Clone ZAC remaining settings directly related to ZAC
            dest.bass = src.bass

            ' Clone ZAC auxiliary settings
            dest.aux2 = src.aux2
            dest.aux1 = src.aux1

            ' Clone ZAC amplifier and remaining settings
            dest.amp_ctrl = src.amp_ctrl
            dest.MusicAuxL = src.MusicAuxL

            ' After an MML error the result is False. CopyZoneParameters then skips save_zac,
            ' although dest already holds the copied values.
            Return Not mmlError
        Catch ex As Exception
            LoggerHelper.LogError($"Error in CloneZac: {ex.Message}")
            FlyoutMessageHelper.Show("Error", $"An error occurred while cloning the zone: {ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Lists why source's contact inputs cannot be pasted onto destination. CloneZac points an
    ''' input aimed at the source zone at the destination zone, so each internal message such an
    ''' enabled input plays (MSG_ZAC_0 or MSG_ZAC_1) must be set there as Message1 or Message2. An
    ''' empty list lets the copy go on.
    ''' </summary>
    Public Shared Function ValidateInternalMessages(source As tZAC, destination As tZAC) As List(Of String)
        Dim errors As New List(Of String)
        Dim inputs = {source.ContactInput1, source.ContactInput2}
        For i = 0 To inputs.Length - 1
            Dim gpi = inputs(i)
            If gpi.ENABLE <> header.GPIEN.ENABLED OrElse gpi.exPack.destination <> source.Oid OrElse Not TypeOf gpi.exPack.payload Is exec_pack.soundPak Then Continue For
            Dim pak As exec_pack.soundPak = gpi.exPack.payload
            If pak.seq Is Nothing Then Continue For
            For Each slot In pak.seq
                Dim msgNumber = If(slot.type = header.AudioType.MSG_ZAC_0, 1, If(slot.type = header.AudioType.MSG_ZAC_1, 2, 0))
                If msgNumber > 0 AndAlso String.IsNullOrEmpty(If(msgNumber = 1, destination.Message1, destination.Message2).msgfile) Then
                    errors.Add(String.Format("Contact input {0} plays internal message {1}, which the destination zone does not have".Localize(), i + 1, msgNumber))
                End If
            Next
        Next
        Return errors
    End Function

End Class
