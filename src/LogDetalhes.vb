Imports MembershipRolesProfiles.RGPD

Public Class LogDetalhes

    Private Sub LogDetalhes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each lbl In {lblData, lblUtilizador, lblTitulares, lblIP, lblModulo, lblVista, lblDetalhes}
            StylesDefault.SetLabelStyle(lbl)
        Next
        For Each txt In {txtData, txtUtilizador, txtTitulares, txtIP, txtModulo, txtVista, txtDetalhes}
            StylesDefault.SetTextBoxStyle(txt)
        Next
    End Sub

    ''' <summary>
    ''' Shows one log: the date as the grid writes it, the people by ToSimpleString and one detail
    ''' per line.
    ''' </summary>
    Public Sub Populate(log As RGPD_Log)
        txtData.Text = log.Data.ToString("dd-MM-yyyy HH:mm:ss")
        txtUtilizador.Text = If(log.EntidadeUtilizador IsNot Nothing, log.EntidadeUtilizador.ToSimpleString, "")
        txtTitulares.Text = String.Join("; ", log.EntidadesTitulares.Select(Function(t) t.ToSimpleString))
        txtIP.Text = log.IP
        txtModulo.Text = log.Modulo
        txtVista.Text = log.Vista
        txtDetalhes.Text = String.Join(Environment.NewLine, log.Detalhes)
    End Sub

End Class
