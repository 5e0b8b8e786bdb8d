' Captures facts about the running process once, in the constructor: command-line arguments,
' current directory, executable path, the folder that path sits in, and this assembly's version.
' Everything stays read-only afterwards except the server version, which starts empty and is set
' by callers.
Imports System
Imports System.Reflection

<Serializable()> _
Public Class WebTMS_StartupInfo

    Private m_CommandLineArgs As String() = Nothing
    Private m_szStartupFolder As String = Nothing
    Private m_szApplicationEXE As String = Nothing
    Private m_szApplicationFolder As String = Nothing
    Private m_szApplicationVersion As String = Nothing

    Private m_szApplicationVersionOnServer As String = Nothing

    Public Sub New()
        m_CommandLineArgs = Environment.GetCommandLineArgs()
        ' Taken at construction time, so it can differ from ApplicationFolder when the program is
        ' launched from elsewhere.
        m_szStartupFolder = Environment.CurrentDirectory()
        ' Element 0 of GetCommandLineArgs is the program path, which the folder below is derived
        ' from.
        m_szApplicationEXE = m_CommandLineArgs(0)
        ' Folder is the text before the last backslash (slash under Mono), so "C:\App\Client.exe"
        ' gives "C:\App" with no trailing backslash; a path with neither makes Substring throw.
        m_szApplicationFolder = m_szApplicationEXE.Substring(0, m_szApplicationEXE.LastIndexOfAny("\/".ToCharArray()))
        m_szApplicationVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString()
        ' Stays empty until a caller assigns ApplicationVersionOnServer.
        m_szApplicationVersionOnServer = ""
    End Sub

    ''' <summary>
    ''' Hands out the array itself, so changes a caller makes to its elements are seen here too.
    ''' </summary>
    Public ReadOnly Property CommandLineArgs() As String()

        Get
            Return m_CommandLineArgs
        End Get

    End Property

    Public ReadOnly Property StartupFolder() As String
        Get
            Return m_szStartupFolder
        End Get
    End Property
    Public ReadOnly Property EXE_Path() As String
        Get
            Return m_szApplicationEXE
        End Get
    End Property
    Public ReadOnly Property ApplicationFolder() As String
        Get
            Return m_szApplicationFolder
        End Get
    End Property

    Public ReadOnly Property ApplicationVersion() As String
        Get
            Return m_szApplicationVersion
        End Get
    End Property

    Public Property ApplicationVersionOnServer() As String
        Get
            Return m_szApplicationVersionOnServer
        End Get
        Set(ByVal Value As String)
            m_szApplicationVersionOnServer = Value
        End Set
    End Property

End Class
