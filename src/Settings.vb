' Holds the editor's user options (Xbox FTP details, map and tag folders, a PAL compile flag,
' render toggles, marker colors and window placement) and saves and loads them as one XML file
' through XmlSerializer. Save writes every public read/write property that is not marked XmlIgnore
' to settings.xml, and the shared Load rebuilds a new instance from that file. Color values reach
' the file only through the integer int* properties, which read and write the same backing fields
' as the Color properties shown in the property grid. The Category, Editor and Browsable
' attributes only shape how a PropertyGrid shows these members.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Xml.Serialization

Public Class Settings
    ''' <summary>
    ''' Folder paths start as Nothing. They stay Nothing after a load if the file has no matching
    ''' element.
    ''' </summary>
    Private _xboxMap As String
    Private _XboxTag As String
    Private _ceMap As String
    Private _ceTag As String

    Private _FtpUsername As String
    Private _FtpPassword As String
    Private _FtpDirectory As String
    Private _FtpAddress As String

    ''' <summary>
    ''' XmlSerializer builds each object with the parameterless constructor, so these initializers
    ''' run first. Any toggle missing from an older settings.xml therefore stays True instead of
    ''' becoming False.
    ''' </summary>
    Private _renderCTF As Boolean = True
    Private _renderRace As Boolean = True
    Private _renderKOTH As Boolean = True
    Private _renderTeleport As Boolean = True
    Private _renderSpawn As Boolean = True
    Private _renderOddball As Boolean = True
    Private _renderAI As Boolean = True
    Private _renderScenery As Boolean = True
    Private _renderBipeds As Boolean = True
    Private _renderVehicles As Boolean = True
    Private _renderEquipment As Boolean = True
    Private _renderWeapons As Boolean = True
    Private _renderMachines As Boolean = True
    Private _renderControls As Boolean = True
    Private _renderLightFixtures As Boolean = True
    Private _renderSoundScenery As Boolean = True

    ''' <summary>
    ''' These defaults also survive a load when the matching int* element is absent, because only
    ''' the int* setters overwrite them.
    ''' </summary>
    Private _colorCTF As Color = Color.Gray
    Private _colorRace As Color = Color.Fuchsia
    Private _colorKOTH As Color = Color.Orange
    Private _colorTeleport As Color = Color.Green
    Private _colorSpawnDefault As Color = Color.Yellow
    Private _colorSpawnRed As Color = Color.Red
    Private _colorSpawnBlue As Color = Color.Blue
    Private _colorOddball As Color = Color.WhiteSmoke
    Private _colorAIMove As Color = Color.Black
    Private _colorAISpawn As Color = Color.Brown

    ''' <summary>
    ''' Stored and returned unchanged as an opaque string; nothing in this class reads or checks its
    ''' contents.
    ''' </summary>
    Private _dockingLocation As String
    Private _palVersion As Boolean = False

    ''' <summary>
    ''' Returns Nothing rather than throwing when the file cannot be parsed, so callers must test
    ''' for Nothing and fall back to a fresh Settings.
    ''' </summary>
    Public Shared Function Load() As Settings

        ' The path is relative, so it resolves against the process's current directory.
        ' OpenOrCreate means a first run creates an empty settings.xml instead of failing on a
        ' missing file.
        Dim file As New System.IO.FileStream("settings.xml", IO.FileMode.OpenOrCreate)
        Dim Reader As New Xml.Serialization.XmlSerializer(GetType(Settings))

        ' An empty or malformed file makes Deserialize throw. The bare Catch swallows every
        ' exception type, so a first run and a corrupt file both end up returning Nothing.
        Try
            Load = DirectCast(Reader.Deserialize(file), Settings)
        Catch
            ' Assigning to the function name sets the return value without leaving the method, so
            ' the Close below still runs.
            Load = Nothing
        End Try

        ' The stream closes only after the Try block finishes, which releases the file before Save
        ' can reopen it.
        file.Close()
    End Function

    ''' <summary>
    ''' Writes all serializable properties, in full, over whatever settings.xml already holds.
    ''' </summary>
    Public Sub Save()
        ' FileMode.Create truncates an existing file. A longer old document therefore leaves no
        ' trailing bytes behind the new XML.
        Dim file As New System.IO.FileStream("settings.xml", System.IO.FileMode.Create)
        Dim Writer As New System.Xml.Serialization.XmlSerializer(GetType(Settings))

        ' Each public read/write property becomes an XML element named after the property.
        ' Renaming a property means older files no longer fill it, and XmlSerializer ignores the
        ' unknown element by default, so the value silently falls back to its default.
        Writer.Serialize(file, Me)
        file.Close()
    End Sub

    ''' <summary>
    ''' The category string only groups the entry in the property grid and has no effect on the XML.
    ''' </summary>
    <CategoryAttribute("XBOX FTP")>
    Public Property FTP_Username() As String
        Get
            Return _FtpUsername
        End Get
        Set(ByVal value As String)
            _FtpUsername = value
        End Set
    End Property

    <CategoryAttribute("XBOX FTP")>
    Public Property FTP_Password() As String
        Get
            Return _FtpPassword
        End Get
        Set(ByVal value As String)
            _FtpPassword = value
        End Set
    End Property

    <CategoryAttribute("XBOX FTP")>
    Public Property FTP_Directory() As String
        Get
            Return _FtpDirectory
        End Get
        Set(ByVal value As String)
            _FtpDirectory = value
        End Set
    End Property

    <CategoryAttribute("XBOX FTP")>
    Public Property FTP_Address() As String
        Get
            Return _FtpAddress
        End Get
        Set(ByVal value As String)
            _FtpAddress = value
        End Set
    End Property


    ''' <summary>
    ''' Kept under its own grid category. It serializes like the other Booleans and defaults to
    ''' False.
    ''' </summary>
    <CategoryAttribute("Compile Options")>
    Public Property PAL_Version() As Boolean
        Get
            Return _palVersion
        End Get
        Set(ByVal value As Boolean)
            _palVersion = value
        End Set
    End Property

    ''' <summary>
    ''' FolderNameEditor gives this string a browse button in the property grid that opens a folder
    ''' picker. The value is still stored as a plain path string.
    ''' </summary>
    <Editor(GetType(FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), CategoryAttribute("Locations")>
    Public Property XboxMapFolder() As String
        Get
            Return _xboxMap
        End Get
        Set(ByVal value As String)
            _xboxMap = value
        End Set
    End Property

    <Editor(GetType(FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), CategoryAttribute("Locations")>
    Public Property XboxTagFolder() As String
        Get
            Return _XboxTag
        End Get
        Set(ByVal value As String)
            _XboxTag = value
        End Set
    End Property

    <Editor(GetType(FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), CategoryAttribute("Locations")>
    Public Property CEMapFolder() As String
        Get
            Return _ceMap
        End Get
        Set(ByVal value As String)
            _ceMap = value
        End Set
    End Property

    <Editor(GetType(FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), CategoryAttribute("Locations")>
    Public Property CETagFolder() As String
        Get
            Return _ceTag
        End Get
        Set(ByVal value As String)
            _ceTag = value
        End Set
    End Property

    ''' <summary>
    ''' The game-mode toggles sit under "Toggles", while the object-type toggles further down sit
    ''' under "Render". Both groups persist the same way.
    ''' </summary>
    <CategoryAttribute("Toggles")>
    Public Property RenderCTF() As Boolean
        Get
            Return _renderCTF
        End Get
        Set(ByVal value As Boolean)
            _renderCTF = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderRace() As Boolean
        Get
            Return _renderRace
        End Get
        Set(ByVal value As Boolean)
            _renderRace = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderKOTH() As Boolean
        Get
            Return _renderKOTH
        End Get
        Set(ByVal value As Boolean)
            _renderKOTH = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderTeleport() As Boolean
        Get
            Return _renderTeleport
        End Get
        Set(ByVal value As Boolean)
            _renderTeleport = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderSpawn() As Boolean
        Get
            Return _renderSpawn
        End Get
        Set(ByVal value As Boolean)
            _renderSpawn = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderOddball() As Boolean
        Get
            Return _renderOddball
        End Get
        Set(ByVal value As Boolean)
            _renderOddball = value
        End Set
    End Property

    <CategoryAttribute("Toggles")>
    Public Property RenderAI() As Boolean
        Get
            Return _renderAI
        End Get
        Set(ByVal value As Boolean)
            _renderAI = value
        End Set
    End Property

    ''' <summary>
    ''' The XML element name is the bare property name, such as Scenery, and not the backing field
    ''' name.
    ''' </summary>
    <CategoryAttribute("Render")>
    Public Property Scenery() As Boolean
        Get
            Return _renderScenery
        End Get
        Set(ByVal value As Boolean)
            _renderScenery = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Bipeds() As Boolean
        Get
            Return _renderBipeds
        End Get
        Set(ByVal value As Boolean)
            _renderBipeds = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Vehicles() As Boolean
        Get
            Return _renderVehicles
        End Get
        Set(ByVal value As Boolean)
            _renderVehicles = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Equipment() As Boolean
        Get
            Return _renderEquipment
        End Get
        Set(ByVal value As Boolean)
            _renderEquipment = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Weapons() As Boolean
        Get
            Return _renderWeapons
        End Get
        Set(ByVal value As Boolean)
            _renderWeapons = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Machines() As Boolean
        Get
            Return _renderMachines
        End Get
        Set(ByVal value As Boolean)
            _renderMachines = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property Controls() As Boolean
        Get
            Return _renderControls
        End Get
        Set(ByVal value As Boolean)
            _renderControls = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property LightFixtures() As Boolean
        Get
            Return _renderLightFixtures
        End Get
        Set(ByVal value As Boolean)
            _renderLightFixtures = value
        End Set
    End Property

    <CategoryAttribute("Render")>
    Public Property SoundScenery() As Boolean
        Get
            Return _renderSoundScenery
        End Get
        Set(ByVal value As Boolean)
            _renderSoundScenery = value
        End Set
    End Property

    ''' <summary>
    ''' Color is excluded here and persisted through intCTF instead. Both properties share
    ''' _colorCTF, so a change through either one shows up in the other.
    ''' </summary>
    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property CTF() As Color
        Get
            Return _colorCTF
        End Get
        Set(ByVal value As Color)
            _colorCTF = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property Race() As Color
        Get
            Return _colorRace
        End Get
        Set(ByVal value As Color)
            _colorRace = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property KOTH() As Color
        Get
            Return _colorKOTH
        End Get
        Set(ByVal value As Color)
            _colorKOTH = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property Teleport() As Color
        Get
            Return _colorTeleport
        End Get
        Set(ByVal value As Color)
            _colorTeleport = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property SpawnDefault() As Color
        Get
            Return _colorSpawnDefault
        End Get
        Set(ByVal value As Color)
            _colorSpawnDefault = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property SpawnRed() As Color
        Get
            Return _colorSpawnRed
        End Get
        Set(ByVal value As Color)
            _colorSpawnRed = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property SpawnBlue() As Color
        Get
            Return _colorSpawnBlue
        End Get
        Set(ByVal value As Color)
            _colorSpawnBlue = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property Oddball() As Color
        Get
            Return _colorOddball
        End Get
        Set(ByVal value As Color)
            _colorOddball = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property AISpawn() As Color
        Get
            Return _colorAISpawn
        End Get
        Set(ByVal value As Color)
            _colorAISpawn = value
        End Set
    End Property

    <XmlIgnore()>
    <CategoryAttribute("Colors")>
    Public Property AIMove() As Color
        Get
            Return _colorAIMove
        End Get
        Set(ByVal value As Color)
            _colorAIMove = value
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this integer from the grid, so users edit only the Color twin, while
    ''' XmlSerializer still writes it.
    ''' </summary>
    <Browsable(False)>
    Public Property intCTF() As Integer
        Get
            ' ToArgb packs alpha, red, green and blue into one signed 32-bit value. For example,
            ' the default Color.Gray (A=255, R=G=B=128) becomes &HFF808080, which is -8355712, so
            ' most opaque colors are stored as negative numbers.
            Return _colorCTF.ToArgb
        End Get
        Set(ByVal value As Integer)
            ' FromArgb restores the channels but not the known-color name. After a load, Gray has
            ' the same ARGB as Color.Gray, but Color equality can still report a difference, so
            ' comparisons should use ToArgb.
            _colorCTF = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intRace() As Integer
        Get
            Return _colorRace.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorRace = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intKOTH() As Integer
        Get
            Return _colorKOTH.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorKOTH = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intTeleport() As Integer
        Get
            Return _colorTeleport.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorTeleport = Color.FromArgb(value)
        End Set
    End Property

    ''' <summary>
    ''' The element is named intSpawn, but it backs the SpawnDefault color and not a spawn toggle.
    ''' Renaming it to match would stop older files from loading this color.
    ''' </summary>
    <Browsable(False)>
    Public Property intSpawn() As Integer
        Get
            Return _colorSpawnDefault.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorSpawnDefault = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intSpawnRed() As Integer
        Get
            Return _colorSpawnRed.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorSpawnRed = Color.FromArgb(value)
        End Set
    End Property

    ''' <summary>
    ''' Serialized and loaded independently of intSpawn and intSpawnRed, so each team color
    ''' round-trips on its own.
    ''' </summary>
    <Browsable(False)>
    Public Property intSpawnBlue() As Integer
        Get
            Return _colorSpawnBlue.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorSpawnBlue = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intOddball() As Integer
        Get
            Return _colorOddball.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorOddball = Color.FromArgb(value)
        End Set
    End Property

    ''' <summary>
    ''' AISpawn and AIMove are declared in the opposite order to their fields. This does not matter,
    ''' because each property reads and writes only its own field.
    ''' </summary>
    <Browsable(False)>
    Public Property intAISpawn() As Integer
        Get
            Return _colorAISpawn.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorAISpawn = Color.FromArgb(value)
        End Set
    End Property

    <Browsable(False)>
    Public Property intAIMove() As Integer
        Get
            Return _colorAIMove.ToArgb
        End Get
        Set(ByVal value As Integer)
            _colorAIMove = Color.FromArgb(value)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid but still serialized. The application round-trips window layout through
    ''' this string without editing it by hand.
    ''' </summary>
    <Browsable(False)>
    Public Property WindowPlacements() As String
        Get
            Return _dockingLocation
        End Get
        Set(value As String)
            _dockingLocation = value
        End Set
    End Property
End Class
