''' <summary>
''' Holds one shared set of provider settings (name, identifier, machine and parameter string), all
''' stored as given with no checks. Because the constructor is private and GetInstance returns one
''' shared object, an edit made through the settings form is seen by every other caller. The name
''' and identifier start with fixed values, and the other two start empty.
''' </summary>
Public Class ProviderInfo
    Private m_strProviderName As String
    Private m_strProviderID As String
    Private m_strProviderMachine As String
    Private m_strProviderParam As String

    Public Property provName() As String
        Get
            Return m_strProviderName
        End Get
        Set(ByVal Value As String)
            m_strProviderName = Value
        End Set
    End Property

    Public Property provID() As String
        Get
            Return m_strProviderID
        End Get
        Set(ByVal Value As String)
            m_strProviderID = Value
        End Set
    End Property

    Public Property provMachine() As String
        Get
            Return m_strProviderMachine
        End Get
        Set(ByVal Value As String)
            m_strProviderMachine = Value
        End Set
    End Property

    Public Property provParam() As String
        Get
            Return m_strProviderParam
        End Get
        Set(ByVal Value As String)
            m_strProviderParam = Value
        End Set
    End Property

    Private Sub New()
        m_strProviderName = "camera"
        m_strProviderID = "CaoProv.Samples.Camera"
        m_strProviderMachine = ""
        m_strProviderParam = ""
    End Sub

    Private Shared singleton As New ProviderInfo
    Public Shared Function GetInstance() As ProviderInfo
        GetInstance = singleton
    End Function

End Class
