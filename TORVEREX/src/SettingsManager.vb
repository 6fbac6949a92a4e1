Imports System.IO
Imports TORVEREX.header

''' <summary>
''' Decides the default folder for saved projects and keeps it in the user-scoped DEFAULT_STORE_PATH
''' setting. getDEFAULT_STORE_PATH reads the saved value and clears and persists it when it holds
''' leftover expression text or another product's default folder; otherwise it returns the value as
''' a full path. When nothing usable remains, it builds a product folder under Documents from the
''' running product type and stores it through UpdateLibrarySettings, so the next call takes the
''' saved-path branch.
''' </summary>
Public Class SettingsManager
    ''' <summary>
    ''' Save persists the user-scoped value, so the path survives a restart.
    ''' </summary>
    Public Shared Sub UpdateLibrarySettings(ByVal newPath As String)

        My.Settings.DEFAULT_STORE_PATH = newPath
        ' salvo i settings aggiornati
        My.Settings.Save()

    End Sub
    Public Shared Function getDEFAULT_STORE_PATH() As String

        ' Set only for the three known product types and used only to build the fallback path.
        Dim dirName As String = ""

        Select Case AppConfiguration.LoadSoftwareType

            Case SoftwareProductType.VOICE_MGR

                dirName = "VoiceManager"

            Case SoftwareProductType.SAFESOUNDS_MGR

                dirName = "SafeSoundsManager"

            Case SoftwareProductType.NOTISOUND_MGR

                dirName = "NotiSoundManager"

        End Select

        ' carica il percorso dalle impostazioni
        Dim savedPath As String = My.Settings.DEFAULT_STORE_PATH

        ' Controlla se il percorso salvato è valido
        If Not String.IsNullOrEmpty(savedPath) Then
            ' Se contiene "Path.Combine(", lo considera non valido
            If savedPath.Contains("Path.Combine(") OrElse savedPath.Contains("PROJECT_PARENTFOLDER") Then
                ' A value containing the literal text Path.Combine( or PROJECT_PARENTFOLDER is not
                ' accepted as a folder. Clearing and saving it sends the call on to the rebuild
                ' below.
                savedPath = "" ' Imposta il percorso come vuoto per forzare il ricalcolo
                ' aggiorno la cartella di destinazione
                My.Settings.DEFAULT_STORE_PATH = ""
                ' salvo i settings aggiornati
                My.Settings.Save()
            End If
        End If

        ' Controlla se il percorso salvato è valido
        If Not String.IsNullOrEmpty(savedPath) Then
            ' Each product's default folder under Documents is compared without regard to case,
            ' and a match that belongs to a different product is cleared. For example, NotiSound
            ' with a saved Documents\VoiceManager gets an empty value here and ends up with
            ' Documents\NotiSoundManager. Once cleared, the value matches none of the later
            ' checks.
            Dim userDocumentsPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Dim voiceManagerPath = System.IO.Path.Combine(userDocumentsPath, "VoiceManager")
            Dim safeSoundsManagerPath = System.IO.Path.Combine(userDocumentsPath, "SafeSoundsManager")
            Dim notiSoundManagerPath = System.IO.Path.Combine(userDocumentsPath, "NotiSoundManager")
            ' Controlla se savedPath corrisponde esattamente a VoiceManagerPath
            If savedPath.Equals(voiceManagerPath, StringComparison.OrdinalIgnoreCase) AndAlso
               AppConfiguration.LoadSoftwareType <> SoftwareProductType.VOICE_MGR Then
                savedPath = "" 'svuoto il percorso errato
                ' aggiorno la cartella di destinazione
                My.Settings.DEFAULT_STORE_PATH = ""
                ' salvo i settings aggiornati
                My.Settings.Save()
            End If
            If savedPath.Equals(safeSoundsManagerPath, StringComparison.OrdinalIgnoreCase) AndAlso
               AppConfiguration.LoadSoftwareType <> SoftwareProductType.SAFESOUNDS_MGR Then
                savedPath = "" 'svuoto il percorso errato
                ' aggiorno la cartella di destinazione
                My.Settings.DEFAULT_STORE_PATH = ""
                ' salvo i settings aggiornati
                My.Settings.Save()
            End If
            If savedPath.Equals(notiSoundManagerPath, StringComparison.OrdinalIgnoreCase) AndAlso
               AppConfiguration.LoadSoftwareType <> SoftwareProductType.NOTISOUND_MGR Then
                savedPath = "" 'svuoto il percorso errato
                ' aggiorno la cartella di destinazione
                My.Settings.DEFAULT_STORE_PATH = ""
                ' salvo i settings aggiornati
                My.Settings.Save()
            End If

        End If

        ' Controlla se esiste un percorso salvato
        If Not String.IsNullOrEmpty(savedPath) Then
            ' Percorso salvato valido, restituisce il percorso completo
            Return Path.GetFullPath(savedPath)
        End If


        ' The saved-path branch above resolves a relative value against the current directory
        ' through GetFullPath. This rebuilt path is saved before it is returned, so a second call
        ' comes back through that branch.
        Dim newPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), dirName)

        ' aggiorno la library
        SettingsManager.UpdateLibrarySettings(newPath)

        Return newPath

    End Function

End Class
