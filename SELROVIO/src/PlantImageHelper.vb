Imports SELROVIO.My.Resources
''' <summary>
''' Stateless lookup that maps a plant number to a secondary-unit picture, with one shared function
''' for the unlocked state and one for the locked state. Both functions cover the same plant range,
''' 2 to 33, and share the same fallback.
''' </summary>
Public Class PlantImageHelper


    ''' <summary>
    ''' Returns the unlocked picture for plantId. The number in each resource name runs one below
    ''' the plant number, so plant 3 yields slavetwounlocked and plant 33 yields
    ''' slavethirtytwounlocked.
    ''' </summary>
    Public Shared Function GetSlaveUnlockedImage(plantId As Integer) As Image
        ' Each Case returns at once, so each call reads at most one resource property and nothing
        ' is kept between calls.
        Select Case plantId
            ' Plant 2 gets the base picture with no number in its name, which is the same picture
            ' that Case Else returns.
            Case 2
                Return GlobalResources.NewSlaveUnlocked
            ' From here, each step of one in plantId moves one step up the numbered names, so
            ' plant 4 gives slavethreeunlocked.
            Case 3
                Return GlobalResources.slavetwounlocked
            Case 4
                Return GlobalResources.slavethreeunlocked
            Case 5
                Return GlobalResources.slavefourunlocked
            Case 6
                Return GlobalResources.slavefiveunlocked
            Case 7
                Return GlobalResources.slavesixunlocked
            Case 8
                Return GlobalResources.slavesevenunlocked
            Case 9
                Return GlobalResources.slaveeightunlocked
            Case 10
                Return GlobalResources.slavenineunlocked
            Case 11
                Return GlobalResources.slavetenunlocked
            Case 12
                Return GlobalResources.slaveelevenunlocked
            Case 13
                Return GlobalResources.slavetwelveunlocked
            Case 14
                Return GlobalResources.slavethirteenunlocked
            Case 15
                Return GlobalResources.slavefourteenunlocked
            Case 16
                Return GlobalResources.slavefifteenunlocked
            Case 17
                Return GlobalResources.slavesixteenunlocked
            Case 18
                Return GlobalResources.slaveseventeenunlocked
            Case 19
                Return GlobalResources.slaveeighteenunlocked
            Case 20
                Return GlobalResources.slavenineteenunlocked
            Case 21
                Return GlobalResources.slavetwentyunlocked
            Case 22
                Return GlobalResources.slavetwentyoneunlocked
            Case 23
                Return GlobalResources.slavetwentytwounlocked
            Case 24
                Return GlobalResources.slavetwentythreeunlocked
            Case 25
                Return GlobalResources.slavetwentyfourunlocked
            Case 26
                Return GlobalResources.slavetwentyfiveunlocked
            Case 27
                Return GlobalResources.slavetwentysixunlocked
            Case 28
                Return GlobalResources.slavetwentysevenunlocked
            Case 29
                Return GlobalResources.slavetwentyeightunlocked
            Case 30
                Return GlobalResources.slavetwentynineunlocked
            Case 31
                Return GlobalResources.slavethirtyunlocked
            Case 32
                Return GlobalResources.slavethirtyoneunlocked
            Case 33
                Return GlobalResources.slavethirtytwounlocked
            ' Any number outside 2 to 33, including 0, 1, negatives and 34 or more, falls back to
            ' the plant-2 picture. An unknown plant therefore shows like plant 2 and raises no
            ' error.
            Case Else
                Return GlobalResources.NewSlaveUnlocked
        End Select
    End Function

    ''' <summary>
    ''' Locked counterpart of GetSlaveUnlockedImage, with the same offset between plant number and
    ''' name. Plant 5 returns SlaveLockedWith4, and plant 33 returns SlaveLockedWith32.
    ''' </summary>
    Public Shared Function GetSlavelockedImage(plantId As Integer) As Image
        Select Case plantId
            ' As in the unlocked lookup, plant 2 and every unknown number share the unnumbered
            ' SlaveLocked picture.
            Case 2
                Return GlobalResources.SlaveLocked
            ' The numbered locked pictures start at plant 3 with SlaveLockedWith2, which matches
            ' the unlocked series, where plant 3 gives slavetwounlocked.
            Case 3
                Return GlobalResources.SlaveLockedWith2
            Case 4
                Return GlobalResources.SlaveLockedWith3
            Case 5
                Return GlobalResources.SlaveLockedWith4
            Case 6
                Return GlobalResources.SlaveLockedWith5
            Case 7
                Return GlobalResources.SlaveLockedWith6
            Case 8
                Return GlobalResources.SlaveLockedWith7
            Case 9
                Return GlobalResources.SlaveLockedWith8
            Case 10
                Return GlobalResources.SlaveLockedWith9
            Case 11
                Return GlobalResources.SlaveLockedWith10
            Case 12
                Return GlobalResources.SlaveLockedWith11
            Case 13
                Return GlobalResources.SlaveLockedWith12
            Case 14
                Return GlobalResources.SlaveLockedWith13
            Case 15
                Return GlobalResources.SlaveLockedWith14
            Case 16
                Return GlobalResources.SlaveLockedWith15
            Case 17
                Return GlobalResources.SlaveLockedWith16
            Case 18
                Return GlobalResources.SlaveLockedWith17
            Case 19
                Return GlobalResources.SlaveLockedWith18
            Case 20
                Return GlobalResources.SlaveLockedWith19
            Case 21
                Return GlobalResources.SlaveLockedWith20
            Case 22
                Return GlobalResources.SlaveLockedWith21
            Case 23
                Return GlobalResources.SlaveLockedWith22
            Case 24
                Return GlobalResources.SlaveLockedWith23
            Case 25
                Return GlobalResources.SlaveLockedWith24
            Case 26
                Return GlobalResources.SlaveLockedWith25
            Case 27
                Return GlobalResources.SlaveLockedWith26
            Case 28
                Return GlobalResources.SlaveLockedWith27
            Case 29
                Return GlobalResources.SlaveLockedWith28
            Case 30
                Return GlobalResources.SlaveLockedWith29
            Case 31
                Return GlobalResources.SlaveLockedWith30
            Case 32
                Return GlobalResources.SlaveLockedWith31
            Case 33
                Return GlobalResources.SlaveLockedWith32
            ' Adding a plant above 33 needs a new Case here and in GetSlaveUnlockedImage. If
            ' either is missing, that plant silently shows the plant-2 picture for that lock
            ' state.
            Case Else
                Return GlobalResources.SlaveLocked
        End Select
    End Function
End Class
