' Holds the form's shared timers and status fields, plus a Dispose override that releases designer
' components before the base form cleans up.
Imports System.Threading
Imports cls_DocFilter
Imports cls_DocLoader4
Imports cls_pdas_main
Imports cls_pdas_settings
Imports cls_Shared
Imports DevComponents.DotNetBar
Imports MySql.Data.MySqlClient
Imports pdas_DB_manager

Partial Public Class frm_CC
	Inherits Form

	''' <summary>
	''' Declared WithEvents so Tick handlers in this class can attach through Handles clauses.
	''' </summary>
	Private WithEvents tmr_DiagnosticsLoader As New System.Windows.Forms.Timer
	Private WithEvents tmr_SubscriptionChecker As New System.Windows.Forms.Timer
	Private WithEvents tmr_ServerStatusPoller As New System.Windows.Forms.Timer
	Private WithEvents tmr_2ndInstanceActivator As New System.Windows.Forms.Timer

	Public b_is_online As Boolean = True
	Public i_q_size_search As Integer = 0
	Public i_q_size_index As Integer = 0

	Public Sub New()
		InitializeComponent()
	End Sub


#Region " TO dispose "

	Private lst_DocsInQueue As New List(Of cls_Document)
	Private i_hash_DocsInQueue As Integer = 0

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' Components are released only on explicit disposal, and the check skips them when
			' none were created.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			' Placed in Finally so base disposal still runs if releasing components throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub
#End Region

End Class
