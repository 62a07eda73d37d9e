Imports System.Web
Imports TagLib

Imports Mp3TagExpressV3x.Library.Enums
Imports Mp3TagExpressV3x.Library.Tags
Imports Mp3TagExpressV3x.Library.Utilities
Imports System.Windows.Forms.DialogResult

Partial Public Class frmMainForm
	Inherits System.Windows.Forms.Form

#Region " Auto-Generated Code "

#End Region


End Class
