Imports Microsoft.SqlServer.Management.Smo

Public Class SqlServer
    ''' <summary>
    ''' Example class for enumerating SQL Servers on the network.
    ''' </summary>

    ''' <summary>
    ''' Enumerates SQL Servers on network.
    ''' </summary>
    ''' <returns>Array list of ServerInstance objects representing the servers on the network.</returns>
    ''' <remarks>Use this if your app runs on the same computer as SQL Server.  While this may
    ''' not find some servers, it does execute much quicker than enumerating with a computer name
    ''' supplied.</remarks>
    Public Shared Function EnumerateServers() As ServerInstance()
        ' Local computer enumeration (no computer name specified)
        Return SqlServer.EnumerateServers("")
    End Function
    ''' <summary>
    ''' Enumerates SQL Servers on network.
    ''' </summary>
    ''' <param name="computerName">Specific computer to enumerate on.</param>
    ''' <returns>Array list of ServerInstance objects representing the servers on the network.</returns>
    ''' <remarks>Use this if your app may run on a different computer than a SQL Server being enumerated.
    ''' This method may take longer to run, and may not find some servers, especially if the server 
    ''' is a named instance and the browser service is disabled on the server.  Blank computerName 
    ''' enumerates locally, same as calling Enumerate().</remarks>
    Public Shared Function EnumerateServers(computerName As String) As ServerInstance()
        Dim dataTable As System.Data.DataTable
        If (computerName.Length = 0) Then
            ' Local computer enumeration (no computer name specified)
            dataTable = SmoApplication.EnumAvailableSqlServers()
        Else
            ' Remote computer enumeration
            dataTable = SmoApplication.EnumAvailableSqlServers(computerName)
        End If
        ' Load array of servers (may not need so much memory, but guarantees we can support rows in table).
        Dim list(dataTable.Rows.Count - 1) As ServerInstance
        ' Load server instance objects into list to return
        For count As Integer = 0 To dataTable.Rows.Count - 1
            Dim dataRow As System.Data.DataRow = dataTable.Rows(count)
            Dim name As String = dataRow("Name").ToString()
            Dim server As String = dataRow("Server").ToString()
            Dim instance As String = dataRow("Instance").ToString()
            Dim clustered As Boolean = CBool(dataRow("IsClustered").ToString())
            Dim local As Boolean = CBool(dataRow("IsLocal").ToString())
            list(count) = New ServerInstance(name, server, instance, clustered, local)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Represents a single instance of SQL Server.
    ''' </summary>
    Public Class ServerInstance
        ''' <summary>
        ''' Constructor requires all descriptors for a single SQL Server instance.
        ''' </summary>
        ''' <param name="name">Name of the instance (Server name for default instance)</param>
        ''' <param name="server">Computer name</param>
        ''' <param name="instance">Instance name</param>
        ''' <param name="clustered">Is running on a cluster or not</param>
        ''' <param name="local">Is running locally or not</param>
        Public Sub New(ByVal name As String, ByVal server As String, ByVal instance As String, ByVal clustered As Boolean, ByVal local As Boolean)
            m_name = name
            m_server = server
            m_instance = instance
            m_clustered = clustered
            m_local = local
        End Sub

        ''' <summary>
        ''' Name of the instance (Server name for default instance)
        ''' </summary>
        Public Property Name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = Value
            End Set
        End Property
        Private m_name As String = ""

        ''' <summary>
        ''' Computer name (Server name for default instance)
        ''' </summary>
        Public Property Server() As String
            Get
                Return m_server
            End Get
            Set(ByVal value As String)
                m_server = Value
            End Set
        End Property
        Private m_server As String = ""

        ''' <summary>
        ''' Instance name (MSSQLSERVER for default instance)
        ''' </summary>
        Public Property Instance() As String
            Get
                Return m_instance
            End Get
            Set(ByVal value As String)
                m_instance = Value
            End Set
        End Property
        Private m_instance As String = ""

        ''' <summary>
        ''' Clustered instance?
        ''' </summary>
        Public Property IsClustered() As Boolean
            Get
                Return m_clustered
            End Get
            Set(ByVal value As Boolean)
                m_clustered = Value
            End Set
        End Property
        Private m_clustered As Boolean

        ''' <summary>
        ''' Running locally or not? (i.e. not on the network)
        ''' </summary>
        Public Property IsLocal() As Boolean
            Get
                Return m_local
            End Get
            Set(ByVal value As Boolean)
                m_local = Value
            End Set
        End Property
        Private m_local As Boolean

    End Class
End Class
