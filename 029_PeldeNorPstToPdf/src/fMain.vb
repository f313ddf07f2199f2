' Main Windows Forms window whose fields hold selection, sorting and loading state, such as a
' cancel flag and a finished flag, all starting empty or False. The constructor builds controls
' via InitializeComponent; Dispose frees the designer's container only when disposing, and Finally
' ensures the base form still disposes if that throws.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fMain
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Private objSelectedEmail As Object = Nothing
	Private strTempSubFolder As String = ""
	Private m_SortingColumn As System.Windows.Forms.ColumnHeader = Nothing
	Private blnCancelLoading As Boolean = False
	Private Sql As String = ""
	Private hitItem As System.Windows.Forms.ListViewItem = Nothing
	Private blnFinishedLoading As Boolean = False

	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
