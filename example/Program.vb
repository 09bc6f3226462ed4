Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports MembershipRolesProfiles.RGPD
Imports RGPD_UI

''' <summary>
''' A host page's part: a titular's data hidden by a ControlsHidder and a LogsMainViewer on the same
''' logs file (the first argument, logs.xml when none).
''' </summary>
Module Program
    Sub Main(args As String())
        ' The hidder and the viewer are both given this one path, so the accesses the hidder saves
        ' are the ones the viewer reads.
        Dim logsFile = If(args.Length > 0, args(0), "logs.xml")
        Dim page As New Form With {.Text = "RGPDUI", .Width = 900, .Height = 760}

        Dim pnlTitular As New Panel With {.Dock = DockStyle.Top, .Height = 150}
        ' pnlDados is the part that gets hidden. pnlTitular is the container around it, and its
        ' height is what the hidder changes.
        Dim pnlDados As New Panel With {.Location = New Point(10, 70), .Size = New Size(400, 70)}
        pnlDados.Controls.Add(New Label With {.Text = "Joana Exemplo Costa", .Location = New Point(0, 0), .AutoSize = True})
        pnlDados.Controls.Add(New Label With {.Text = "Bi: 00000000", .Location = New Point(0, 20), .AutoSize = True})
        pnlDados.Controls.Add(New CheckBox With {.Text = "Aceita contacto por email", .Checked = True, .Location = New Point(0, 40), .AutoSize = True})
        pnlTitular.Controls.Add(pnlDados)

        ' The user who looks (EntidadeUtilizador) and the titular whose data is shown
        ' (EntidadesTitulares) are the two sides a saved log can later be searched by.
        Dim log As New RGPD_Log With {.IP = "127.0.0.1", .Modulo = "Exemplo", .Vista = "Identificação",
            .EntidadeUtilizador = New RGPD_LOG_Entidade With {.Id = 1, .Nome = "Rui Operador", .Bi = "11111111"}}
        log.EntidadesTitulares.Add(New RGPD_LOG_Entidade With {.Id = 2, .Nome = "Joana Exemplo Costa", .Bi = "00000000"})
        Dim hidder As New ControlsHidder(logsFile)
        ' With DetalhesAutomaticos set, revealing pnlDados records its two label texts and its
        ' checkbox text as the log's details.
        hidder.HideContent(True, pnlDados, pnlTitular, 60, New LogConfig With {.Log = log, .DetalhesAutomaticos = True})

        Dim viewer As New LogsMainViewer With {.Dock = DockStyle.Fill}
        viewer.Populate(logsFile)
        ' The Fill viewer is added before the Top panel because Windows Forms docks the last-added
        ' control first. That way pnlTitular takes the top 150 pixels and the viewer fills what is
        ' left.
        page.Controls.Add(viewer)
        page.Controls.Add(pnlTitular)
        System.Windows.Forms.Application.Run(page)
    End Sub
End Module
