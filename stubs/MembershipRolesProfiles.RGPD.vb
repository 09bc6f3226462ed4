' Replacement for MembershipRolesProfiles.RGPD, the maker's RGPD back end, which no registry serves.
' It keeps the access logs in an XML file: the connection string is that file's path.
Imports System.IO
Imports System.Xml.Serialization

Namespace MembershipRolesProfiles.RGPD

    ''' <summary>
    ''' PorTitular: the accesses to a titular's data ("consultas efetuadas a"). PorUtilizador: the
    ''' accesses made by a user ("consultas efetuadas por").
    ''' </summary>
    Public Enum RGPD_TipoConsulta
        PorTitular
        PorUtilizador
        Efetuada = PorTitular
        Recebida = PorUtilizador
        ACESSOS_EFETUADOS = PorTitular
        ACESSOS_RECEBIDOS = PorUtilizador
    End Enum

    ''' <summary>
    ''' A field one can search by.
    ''' </summary>
    Public Class RGPD_TipoPesquisa
        Public Const Nome As Integer = 1
        Public Const Bi As Integer = 2

        Public Property ID As Integer
        Public Property Descricao As String

        Public Shared Function AllAsList() As List(Of RGPD_TipoPesquisa)
            Return New List(Of RGPD_TipoPesquisa) From {
                New RGPD_TipoPesquisa With {.ID = Nome, .Descricao = "Nome"},
                New RGPD_TipoPesquisa With {.ID = Bi, .Descricao = "Bi"}
            }
        End Function
    End Class

    ''' <summary>
    ''' A person in a log: the user who looked or a titular whose data was looked at.
    ''' </summary>
    Public Class RGPD_LOG_Entidade
        Public Property Id As Integer
        Public Property Nome As String
        Public Property Bi As String

        Public Function ToSimpleString() As String
            Return Nome & " - Bi: " & Bi
        End Function
    End Class

    ''' <summary>
    ''' One access to protected data.
    ''' </summary>
    Public Class RGPD_Log
        Public Property Data As DateTime
        Public Property IP As String
        Public Property Modulo As String
        Public Property Vista As String
        Public Property EntidadeUtilizador As RGPD_LOG_Entidade
        Public Property EntidadesTitulares As New List(Of RGPD_LOG_Entidade)
        Public Property Detalhes As New List(Of String)

        Public Function GetFirstEntidadeTitular() As RGPD_LOG_Entidade
            Return EntidadesTitulares.FirstOrDefault()
        End Function

        Public Sub SetData(data As DateTime)
            Me.Data = data
        End Sub

        Public Sub SetDetalhes(detalhes As List(Of String))
            Me.Detalhes = detalhes
        End Sub
    End Class

    ''' <summary>
    ''' Saves and finds logs in the XML file named by the connection string.
    ''' </summary>
    Public Class RGPD_Logger
        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(List(Of RGPD_Log)))
        Private ReadOnly _fileName As String

        Public Sub New(connectionString As String)
            _fileName = connectionString
        End Sub

        Public Sub SaveLog(log As RGPD_Log)
            Dim logs = ReadLogs()
            logs.Add(log)
            Using stream = File.Create(_fileName)
                _serializer.Serialize(stream, logs)
            End Using
        End Sub

        Public Function GetLogs(tipoConsulta As RGPD_TipoConsulta, tipoPesquisa As RGPD_TipoPesquisa, text As String) As List(Of RGPD_Log)
            If tipoPesquisa.ID = RGPD_TipoPesquisa.Nome Then
                Return Find(tipoConsulta, Function(e) e.Nome IsNot Nothing AndAlso e.Nome.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0)
            End If
            Return Find(tipoConsulta, Function(e) e.Bi = text)
        End Function

        Public Function GetLogs(tipoConsulta As RGPD_TipoConsulta, ids As List(Of Integer)) As List(Of RGPD_Log)
            Return Find(tipoConsulta, Function(e) ids.Contains(e.Id))
        End Function

        ''' <summary>
        ''' The logs, newest first, whose searched side (the titulares or the user) has a match.
        ''' </summary>
        Private Function Find(tipoConsulta As RGPD_TipoConsulta, match As Func(Of RGPD_LOG_Entidade, Boolean)) As List(Of RGPD_Log)
            Return ReadLogs().Where(Function(l) If(tipoConsulta = RGPD_TipoConsulta.PorTitular, l.EntidadesTitulares, {l.EntidadeUtilizador}.ToList()).Any(Function(e) e IsNot Nothing AndAlso match(e))).
                OrderByDescending(Function(l) l.Data).ToList()
        End Function

        Private Function ReadLogs() As List(Of RGPD_Log)
            If Not File.Exists(_fileName) Then Return New List(Of RGPD_Log)
            Using stream = File.OpenRead(_fileName)
                Return DirectCast(_serializer.Deserialize(stream), List(Of RGPD_Log))
            End Using
        End Function
    End Class

End Namespace
