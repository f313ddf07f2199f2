Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbSharePointListsWIN7 As System.Windows.Forms.ComboBox
    Friend WithEvents tlpDashboard As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpSummary As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpDueLastWeek As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDueLastWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountDueLastWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpTotalArticles As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountArticles As System.Windows.Forms.LinkLabel
    Friend WithEvents lblArticles As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpDueNextWeek As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDueNextWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountDueNextWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpToday As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel16 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountToday As System.Windows.Forms.LinkLabel
    Friend WithEvents lblToday As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpTotalIncidents As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel17 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountTotal As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTotal As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpDueThisWeek As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDueThisWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountDueThisWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpOpen As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountOpen As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOpen As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpDueToday As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDueToday As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountDueToday As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpResolved As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountResolved As System.Windows.Forms.LinkLabel
    Friend WithEvents lblResolved As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpBreached As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel15 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountRejected As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRejected As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpUnassigned As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel21 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblUnassigned As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountUnassigned As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpBreachedWeek As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel14 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblBreachWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountBreachWeek As System.Windows.Forms.LinkLabel
    Friend WithEvents tlpUnanswered As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel

End Class
