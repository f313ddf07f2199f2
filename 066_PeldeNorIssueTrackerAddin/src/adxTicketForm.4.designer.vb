Partial Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    Friend WithEvents lbFirstResponse As System.Windows.Forms.Label
    Friend WithEvents cbExit As System.Windows.Forms.Button
    Friend WithEvents cbSaveDraft As System.Windows.Forms.Button
    Friend WithEvents cmdGenerateKB As System.Windows.Forms.Button
    Friend WithEvents cmdClearAllAssignedTech As System.Windows.Forms.Button
    Friend WithEvents cbAddTaskTechnician As System.Windows.Forms.Button
    Friend WithEvents cmdChooseTechniciansFromGAL As System.Windows.Forms.Button
    Friend WithEvents lblOngoing As System.Windows.Forms.Label
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents cmdReOpen As System.Windows.Forms.Button
    Friend WithEvents cmdReject As System.Windows.Forms.Button
    Friend WithEvents cmdMarkComplete As System.Windows.Forms.Button
    Friend WithEvents cmdReplyToCaller As System.Windows.Forms.Button
    Friend WithEvents lblRejected As System.Windows.Forms.Label
    Friend WithEvents lblCompleted As System.Windows.Forms.Label
    Friend WithEvents panelReject As System.Windows.Forms.Panel
    Friend WithEvents panelCompletedOngoing As System.Windows.Forms.Panel
    Friend WithEvents panelComplete As System.Windows.Forms.Panel
    Friend WithEvents PanelColorReject As System.Windows.Forms.Panel
    Friend WithEvents lblAccepted As System.Windows.Forms.Label
    Friend WithEvents lbCL As System.Windows.Forms.LinkLabel
    Friend WithEvents lbCF As System.Windows.Forms.LinkLabel
    Friend WithEvents lbMapFields As System.Windows.Forms.LinkLabel
    Friend WithEvents tblForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbRight As System.Windows.Forms.RadioButton
    Friend WithEvents cbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents tabAssociatedCallers As _
            System.Windows.Forms.TabPage
    Friend WithEvents tbCCUsers As System.Windows.Forms.TextBox
    Friend WithEvents cmdChooseCCUsers As System.Windows.Forms.Button
    Friend WithEvents lblCCUsers As System.Windows.Forms.Label
    Friend WithEvents cbReplyAssociatedUsers As System.Windows.Forms.Button


    Friend WithEvents cbEdit As System.Windows.Forms.Button
    Friend WithEvents panelRight As System.Windows.Forms.Panel
    Friend WithEvents chkDefaultSLACaller As _
           System.Windows.Forms.Button
    Friend WithEvents chkDefaultTechnicianCaller As _
           System.Windows.Forms.Button
    Friend WithEvents lblTicket As System.Windows.Forms.Label
    Friend WithEvents panelLeft As System.Windows.Forms.Panel
    Friend WithEvents lblAssignment As System.Windows.Forms.Label
    Friend WithEvents chkDefaultSLAProblem As _
           System.Windows.Forms.Button
    Friend WithEvents chkDefaultTechnicianProblem As _
           System.Windows.Forms.Button

    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel

    Friend WithEvents tlpRespondByDate As System.Windows.Forms.TableLayoutPanel

    Friend WithEvents tbRespondByDateNotMapped As System.Windows.Forms.TextBox

    Friend WithEvents tlpDueDate As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpAssociatedUsers As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTimeSpent As System.Windows.Forms.Label
    Friend WithEvents lblTicketRate As System.Windows.Forms.Label
    Friend WithEvents cmsReply As _
            System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsReplyInclude As _
           System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsReplyDontInclude As _
           System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsReplyTemplate As _
           System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAlert As System.Windows.Forms.Label

    Friend WithEvents cmsReplyWithAKb As _
           System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As _
        System.ComponentModel.BackgroundWorker

End Class
