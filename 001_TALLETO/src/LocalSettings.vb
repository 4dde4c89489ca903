Imports System.Xml
Imports System.Text
Imports System.IO

''' <summary>
''' Holds the application's settings as key/string pairs in a module-wide Hashtable and stores them
''' as an XML file in a talleto folder under the user's application-data directory. InitiateSettings
''' has to run first because it sets the file path. It then loads an existing file, or, when none
''' exists, seeds the table from My.Settings, writes it out and reads it back. SetValue and GetValue
''' touch only the in-memory table, so changes reach disk only through SaveSettings or Save. Each
''' typed property turns a Properties value into a key through PropertyStrings and converts between
''' the stored string and its own type.
''' </summary>
Module LocalSettings

    Dim XMLwriter As XmlTextWriter
    Dim XMLreader As XmlTextReader
    Dim enc As New UnicodeEncoding
    ''' <summary>
    ''' Every setting is kept here as text, keyed by the XML element name it is saved under.
    ''' </summary>
    Dim SettingValues As New Hashtable
    Dim settingsFile As String
    Dim localDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' Indexed by the Properties enum, so the order here must match the enum values; for example
    ''' Properties.Log = 4 picks "Log".
    ''' </summary>
    Public PropertyStrings() As String = {"CurrentLanguagePack", "Response", "Kunde", "s2o_dataConnectionString", "Log", "helpoption_open", "ConnectionString", "firstrun", "SettingDateFormat", "DateSFormat", "KundeName", "Display", "UseNcoEnum", "ShowNcoOption"}

    Public Sub InitiateSettings(Optional ByVal pSettingsFile As String = "settings.xml")

        ' Every later read or save depends on this path, so no other member may touch the file
        ' before this runs.
        settingsFile = Path.Combine(localDirectory, "talleto", "settings.xml")

        If Not System.IO.File.Exists(settingsFile) Then
            WriteSettingsToFile()
        Else
            ReadSettingsFile()
        End If

    End Sub

    Private Sub WriteSettingsToFile()
        ' Hashtable.Add throws on a key that is already present, so seeding expects an empty
        ' table.
        For Each p As Configuration.SettingsProperty In My.Settings.Properties
            SettingValues.Add(p.Name, My.Settings.Item(p.Name))
        Next

        SaveSettings()
        ' Reading back makes the table match the file, and ReadSettingsFile skips empty values, so
        ' settings written with an empty value are not loaded.
        ReadSettingsFile()

    End Sub
    ''' <summary>
    ''' Unknown keys are added rather than rejected. False comes back only when the Hashtable itself
    ''' throws.
    ''' </summary>
    Public Function SetValue(ByVal pValueName As String, ByVal pValue As String) As Boolean
        Try
            If SettingValues.ContainsKey(pValueName) Then
                SettingValues(pValueName) = pValue
                Return True
            Else
                SettingValues.Add(pValueName, pValue)
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub SaveSettings()

        ' The folder has to exist before any writer can create the file inside it.
        If Not System.IO.Directory.Exists(Path.Combine(localDirectory, "talleto")) Then
            My.Computer.FileSystem.CreateDirectory(Path.Combine(localDirectory, "talleto"))
        End If

        Dim writer As XmlTextWriter

        If Not System.IO.File.Exists(settingsFile) Then
            Dim newXmlWriter As XmlWriter
            newXmlWriter = XmlWriter.Create(settingsFile)
            newXmlWriter.Close()
        End If

        ' UnicodeEncoding writes the file as UTF-16 with a byte-order mark, which XmlTextReader
        ' detects when it reads the file.
        writer = New XmlTextWriter(settingsFile, enc)


        With writer
            .Formatting = Formatting.Indented
            .Indentation = 4
            .WriteStartDocument()
            .WriteStartElement("Settings")

            ' Each entry becomes an element named after its key with a Value attribute, such as
            ' <Log Value="True" />, so keys must be valid XML names.
            For i = 0 To SettingValues.Count - 1
                .WriteStartElement(SettingValues.Keys(i))
                .WriteAttributeString("Value", SettingValues(SettingValues.Keys(i)))
                .WriteEndElement()
            Next
            .WriteEndDocument()
            .Close()
        End With

    End Sub
    ''' <summary>
    ''' Unknown keys give Nothing, and the typed getters then convert that.
    ''' </summary>
    Public Function GetValue(ByVal pValueName As String) As String
        If SettingValues.ContainsKey(pValueName) Then
            Return SettingValues(pValueName)
        Else
            Return Nothing
        End If
    End Function
    Public Sub ReadSettingsFile()
        ' Clearing first makes a reload replace the table, so keys no longer in the file
        ' disappear.
        SettingValues.Clear()
        XMLreader = New XmlTextReader(settingsFile)
        ' With no resolver, external resources such as DTDs referenced by the file are not
        ' fetched.
        XMLreader.XmlResolver = Nothing
        Dim elementname As String
        With XMLreader
            While .Read
                Select Case .NodeType
                    Case XmlNodeType.Element 'Zeigt ein Element an (zum Beispiel <file>). 
                        elementname = .Name
                        ' The root Settings element has no attributes, so only child elements
                        ' reach the attribute loop.
                        If .AttributeCount > 0 Then
                            While .MoveToNextAttribute
                                If .Name = "Value" Then
                                    If Not String.IsNullOrEmpty(.Value) Then
                                        ' A duplicate element name in the file makes Add throw and
                                        ' stops the load.
                                        SettingValues.Add(elementname, .Value)
                                    End If
                                End If
                            End While
                        End If
                    ' These node types are deliberately ignored; only Element nodes carry
                    ' settings.
                    Case XmlNodeType.Attribute 'Zeigt ein Attribut an (zum Beispiel id='123'). 
                    Case XmlNodeType.Text 'Zeigt den Textinhalt eines Knotens an. 
                    Case XmlNodeType.CDATA 'Zeigt einen CDATA-Abschnitt an (zum Beispiel <![CDATA[my escaped text]]>). 
                    Case XmlNodeType.EntityReference 'Zeigt eine Entitätsreferenz an (z.B. &num;). 
                    Case XmlNodeType.Entity 'Zeigt eine Entitätsdeklaration an (zum Beispiel <!ENTITY ...>). 
                    Case XmlNodeType.ProcessingInstruction 'Zeigt eine Verarbeitungsanweisung an (zum Beispiel <?pi test?>). 
                    Case XmlNodeType.Comment 'Zeigt einen Kommentar an (zum Beispiel <!-- my comment -->).
                End Select
            End While
            .Close()
        End With

    End Sub
    ''' <summary>
    ''' Persists the current in-memory table, the same as SaveSettings.
    ''' </summary>
    Public Sub Save()
        SaveSettings()
    End Sub

    ''' <summary>
    ''' How the NCo route is chosen: by the parameter USENCO, always, or never.
    ''' </summary>
    Public Enum UseNcoEnumType As Integer
        PerFunction = 0
        AlwayseUse = 1
        Nein = 2
    End Enum

    ''' <summary>
    ''' Each value is an index into PropertyStrings.
    ''' </summary>
    Public Enum Properties As Integer
        CurrentLanguagePack = 0
        Response = 1
        Kunde = 2
        s2o_dataConnectionString = 3
        Log = 4
        helpoption_open = 5
        ConnectionString = 6
        firstrun = 7
        SettingDateFormat = 8
        DateSFormat = 9
        KundeName = 10
        Display = 11
        UseNcoEnum = 12
        ShowNcoOption = 13
    End Enum

    Public Property CurrentLanguagePack() As Integer
        Get
            ' The stored string is converted implicitly, so non-numeric text raises an
            ' InvalidCastException.
            Return GetValue(PropertyStrings(Properties.CurrentLanguagePack))
        End Get
        Set(ByVal value As Integer)
            SetValue(PropertyStrings(Properties.CurrentLanguagePack), value.ToString)
        End Set
    End Property
    Public Property Response() As String
        Get
            Return GetValue(PropertyStrings(Properties.Response))
        End Get
        Set(ByVal value As String)
            SetValue(PropertyStrings(Properties.Response), value)
        End Set
    End Property
    Public Property Kunde() As String
        Get
            ' Get the value of 'Kunde'.
            Return GetValue(PropertyStrings(Properties.Kunde))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'Kunde'.
            SetValue(PropertyStrings(Properties.Kunde), value)
        End Set
    End Property
    Public Property KundeName() As String
        Get
            ' Get the value of 'KundeName'.
            Return GetValue(PropertyStrings(Properties.KundeName))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'KundeName'.
            SetValue(PropertyStrings(Properties.KundeName), value)
        End Set
    End Property
    Public Property s2o_dataConnectionString() As String
        Get
            ' Get the value of 's2o_dataConnectionString'.
            Return GetValue(PropertyStrings(Properties.s2o_dataConnectionString))
        End Get
        Set(ByVal value As String)
            ' Set the value of 's2o_dataConnectionString'.
            SetValue(PropertyStrings(Properties.s2o_dataConnectionString), value)
        End Set
    End Property
    ''' <summary>
    ''' Stored as the text of Boolean.ToString, "True" or "False", and parsed back on read.
    ''' </summary>
    Public Property Log() As Boolean
        Get
            Return GetValue(PropertyStrings(Properties.Log))
        End Get
        Set(ByVal value As Boolean)
            SetValue(PropertyStrings(Properties.Log), value.ToString)
        End Set
    End Property
    Public Property helpoption_open() As Integer
        Get
            Return GetValue(PropertyStrings(Properties.helpoption_open))
        End Get
        Set(ByVal value As Integer)
            SetValue(PropertyStrings(Properties.helpoption_open), value.ToString)
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            ' Get the value of 'ConnectionString'.
            Return GetValue(PropertyStrings(Properties.ConnectionString))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'ConnectionString'.
            SetValue(PropertyStrings(Properties.ConnectionString), value)
        End Set
    End Property
    Public Property firstrun() As Boolean
        Get
            Return GetValue(PropertyStrings(Properties.firstrun))
        End Get
        Set(ByVal value As Boolean)
            SetValue(PropertyStrings(Properties.firstrun), value.ToString)
        End Set
    End Property
    Public Property SettingDateFormat() As String
        Get
            ' Get the value of 'SettingDateFormat'.
            Return GetValue(PropertyStrings(Properties.SettingDateFormat))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'SettingDateFormat'.
            SetValue(PropertyStrings(Properties.SettingDateFormat), value)
        End Set
    End Property
    Public Property DateSFormat() As String
        Get
            ' Get the value of 'DateSFormat'.
            Return GetValue(PropertyStrings(Properties.DateSFormat))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'DateSFormat'.
            SetValue(PropertyStrings(Properties.DateSFormat), value)
        End Set
    End Property
    Public Property Display() As String
        Get
            ' Get the value of 'Display'.
            Return GetValue(PropertyStrings(Properties.Display))
        End Get
        Set(ByVal value As String)
            ' Set the value of 'Display'.
            SetValue(PropertyStrings(Properties.Display), value)
        End Set
    End Property
    ''' <summary>
    ''' Holds a UseNcoEnumType value as its integer text, for example "1" for AlwayseUse.
    ''' </summary>
    Public Property UseNcoEnum() As Integer
        Get
            ' Get the value of 'UseNcoEnum'.
            Return GetValue(PropertyStrings(Properties.UseNcoEnum))
        End Get
        Set(ByVal value As Integer)
            ' Set the value of 'UseNcoEnum'.
            SetValue(PropertyStrings(Properties.UseNcoEnum), value.ToString)
        End Set
    End Property
    Public Property ShowNcoOption() As Boolean
        Get
            ' This is the only getter that falls back on a conversion error, returning True when
            ' the stored text isn't a valid Boolean.
            Try
                Return GetValue(PropertyStrings(Properties.ShowNcoOption))
            Catch ex As Exception
                Return True
            End Try

        End Get
        Set(ByVal value As Boolean)
            SetValue(PropertyStrings(Properties.ShowNcoOption), value.ToString)
        End Set
    End Property

End Module
