Imports System.Globalization
Imports System.IO
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Public NotInheritable Class Translator
    ''' <summary>
    ''' Shared by the whole process: the culture used for every lookup, set from the saved setting
    ''' when the class is first used.
    ''' </summary>
    Private Shared _ci As CultureInfo = New CultureInfo(My.Settings.Culture)
    ''' <summary>
    ''' The Resource Manager is essential for resolving
    ''' the values of our translations.
    ''' </summary>
    Private Shared _rm As Resources.ResourceManager = ResourceManager.CreateFileBasedResourceManager("resource", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource"), Nothing)

    ''' <summary>
    ''' Raised only by UpdateCulture, and only when the requested culture differs from the one last
    ''' recorded.
    ''' </summary>
    Public Shared Event CultureChanged As Action
    ''' <summary>
    ''' Kept apart from _ci so that UpdateCulture can still tell whether the culture changed after
    ''' SetLanguage has already replaced _ci.
    ''' </summary>
    Private Shared currentCulture As CultureInfo = _ci

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sets the current language to the <see cref="CultureInfo"/>
    ''' given as a parameter.
    ''' </summary>
    Public Shared Sub SetLanguage(ByVal ci As CultureInfo)
        ' Because _ci is set first, lookups use the new culture even when UpdateCulture finds no
        ' change and raises no event.
        _ci = ci
        UpdateCulture(ci.Name)
    End Sub

    ''' <summary>
    ''' Gets the current application culture.
    ''' </summary>
    Public Shared ReadOnly Property AppCulture As CultureInfo
        Get
            Return _ci
        End Get
    End Property

    ''' <summary>
    ''' Retrieves all the available resource cultures.
    ''' </summary>
    Public Shared Function GetAvailableLanguages() As Dictionary(Of String, String)
        Try
            Dim availableLanguages As New Dictionary(Of String, String)
            Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource")
            folder = Path.GetFullPath(folder)
            If Directory.Exists(folder) Then
                ' A file named resource.it-IT.resources gives "resource.it-IT" without its
                ' extension. Its last dot-separated part, "it-IT", becomes the value, keyed by the
                ' culture's display name.
                Dim resourceFiles = Directory.GetFiles(folder, "resource.*.resources")
                For Each resourceFile In resourceFiles
                    Dim cultureName As String = Path.GetFileNameWithoutExtension(resourceFile).Split("."c).Last()
                    Try
                        Dim culture As New CultureInfo(cultureName)
                        ' Two files with the same display name make Add throw. The outer handler
                        ' then returns Nothing instead of a partial list.
                        availableLanguages.Add(culture.DisplayName, cultureName)
                    Catch cultureEx As CultureNotFoundException
                        ' Names that are not valid cultures are skipped rather than failing the
                        ' whole scan.
                        Continue For
                    End Try
                Next
            End If
            ' A missing folder gives an empty dictionary, not Nothing.
            Return availableLanguages
        Catch ex As Exception
            Console.WriteLine("Error accessing resources: " & ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets a string from resources for a given name
    ''' </summary>
    Public Shared Function GetString(ByVal name As String) As String
        Try
            ' Blank names return a single space rather than the input, so callers always get
            ' non-empty text.
            If String.IsNullOrWhiteSpace(name) Then
                Return " "
            End If
            _rm.IgnoreCase = True
            Dim resString As String = _rm.GetString(name, _ci)
            If String.IsNullOrEmpty(resString) Then
                ' A missing key falls back to the key itself, so untranslated text still shows.
                Return name
            End If
            Return resString
        Catch ex As MissingManifestResourceException
            Return name
        End Try
    End Function

    Public Shared Function ResourceExistsForLanguage(ByVal languageCode As String) As Boolean
        ' The inner single-argument Combine returns its argument, so this is the same Resource
        ' folder the resource manager reads.
        Dim resourceDirectory As String = Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource"))
        Dim filePath As String = Path.Combine(resourceDirectory, String.Format("resource.{0}.resources", languageCode))
        Return File.Exists(filePath)
    End Function

    ''' <summary>
    ''' Calls the event for culture changing
    ''' so that other objects that require localization
    ''' will get the message and act.
    ''' </summary>
    Public Shared Sub UpdateCulture(ByVal cultureName As String)
        ' An unknown culture name throws CultureNotFoundException here, before any shared state
        ' changes.
        Dim newCulture As New CultureInfo(cultureName)

        If Not currentCulture.Equals(newCulture) Then
            currentCulture = newCulture
            _ci = newCulture
            RaiseEvent CultureChanged()
        End If
    End Sub
End Class
