' Stand-in for the CAO engine and its camera provider "CaoProv.Samples.Camera", a host program and a
' device that can't be had here. It holds only the members that the program calls. The camera is a
' folder: each file that appears in it becomes the latest picture and raises OnMessage once.
Namespace ORiN2.interop.CAO

    Public Class CaoObject
        Private m_index As Integer

        Public ReadOnly Property Index() As Integer
            Get
                Return m_index
            End Get
        End Property

        Friend Sub SetIndex(ByVal index As Integer)
            m_index = index
        End Sub

        Friend Overridable Sub Release()
        End Sub
    End Class

    ''' <summary>Workspaces, controllers, files and variables, each found by its Index.</summary>
    Public Class CaoCollection(Of T As CaoObject)
        Private m_items As New List(Of T)
        Private m_nextIndex As Integer

        Friend Function Add(ByVal item As T) As T
            item.SetIndex(m_nextIndex)
            m_nextIndex += 1
            m_items.Add(item)
            Return item
        End Function

        Public Function Item(ByVal index As Integer) As T
            Return m_items.Find(Function(o) o.Index = index)
        End Function

        Public Sub Remove(ByVal index As Integer)
            Dim found As T = Item(index)
            m_items.Remove(found)
            found.Release()
        End Sub
    End Class

    Public Class CaoEngine
        Public ReadOnly Workspaces As New CaoCollection(Of CaoWorkspace)

        Public Sub New()
            Workspaces.Add(New CaoWorkspace())
        End Sub
    End Class

    Public Class CaoWorkspace
        Inherits CaoObject

        Public ReadOnly Controllers As New CaoCollection(Of CaoController)

        Public Function AddController(ByVal name As String, ByVal provider As String, ByVal machine As String, ByVal [option] As String) As CaoController
            If provider <> "CaoProv.Samples.Camera" Then
                Throw New ArgumentException("プロバイダを読み込めません: " & provider)
            End If
            If machine <> "" AndAlso machine.ToLower() <> "localhost" Then
                Throw New ArgumentException("マシンに接続できません: " & machine)
            End If
            Dim folder As String = Path.Combine(Environment.CurrentDirectory, "camera")
            For Each item As String In [option].Split(","c)
                If item.Trim().StartsWith("Dir=", StringComparison.OrdinalIgnoreCase) Then
                    folder = item.Trim().Substring(4)
                End If
            Next
            Return Controllers.Add(New CaoController(folder))
        End Function
    End Class

    Public Class CaoController
        Inherits CaoObject

        Public Event OnMessage(ByVal pICaoMess As CaoMessage)

        Public ReadOnly Files As New CaoCollection(Of CaoFile)
        Public ReadOnly Variables As New CaoCollection(Of CaoVariable)

        Private m_folder As String
        Private m_seen As New HashSet(Of String)
        Private WithEvents m_timer As New System.Windows.Forms.Timer()
        Friend Picture As Byte()
        Friend LastValue As Object

        Friend Sub New(ByVal folder As String)
            m_folder = folder
            Directory.CreateDirectory(folder)
            m_seen.UnionWith(Directory.GetFiles(folder))
            m_timer.Interval = 200
            m_timer.Start()
        End Sub

        Public Function AddFile(ByVal name As String, ByVal [option] As String) As CaoFile
            Return Files.Add(New CaoFile(Me))
        End Function

        Public Function AddVariable(ByVal name As String, ByVal [option] As String) As CaoVariable
            Return Variables.Add(New CaoVariable(Me, name))
        End Function

        Friend Overrides Sub Release()
            m_timer.Stop()
        End Sub

        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            For Each file As String In Directory.GetFiles(m_folder)
                ' A handler may release the controller; then nothing more is raised.
                If Not m_timer.Enabled Then Exit For
                If m_seen.Add(file) Then
                    Picture = System.IO.File.ReadAllBytes(file)
                    RaiseEvent OnMessage(New CaoMessage(Path.GetFileName(file) & " " & LastValue, DateTime.Now))
                End If
            Next
        End Sub
    End Class

    Public Class CaoFile
        Inherits CaoObject

        Private m_ctrl As CaoController

        Friend Sub New(ByVal ctrl As CaoController)
            m_ctrl = ctrl
        End Sub

        Public ReadOnly Property Value() As Object
            Get
                Return m_ctrl.Picture
            End Get
        End Property
    End Class

    Public Class CaoVariable
        Inherits CaoObject

        Private m_ctrl As CaoController
        Private m_name As String

        Friend Sub New(ByVal ctrl As CaoController, ByVal name As String)
            m_ctrl = ctrl
            m_name = name
        End Sub

        ''' <summary>
        ''' This stub only lets Value be written, and keeps it as the text name=value that the next
        ''' OnMessage carries after the file name, whereas a CAO variable's Value can also be read.
        ''' </summary>
        Public WriteOnly Property Value() As Object
            Set(ByVal value As Object)
                m_ctrl.LastValue = m_name & "=" & CStr(value)
            End Set
        End Property
    End Class

    Public Class CaoMessage
        Public ReadOnly Value As String
        Public ReadOnly DateTime As Date

        Friend Sub New(ByVal value As String, ByVal time As Date)
            Me.Value = value
            Me.DateTime = time
        End Sub
    End Class

End Namespace
