Imports VB = Microsoft.VisualBasic
Imports Un4seen.Bass
Imports Un4seen.Bass.Misc
Imports Un4seen.Bass.AddOn.Fx

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "- EVENT HANDLERS: Options Menu ---"


#Region "- SetLoopAudio"

#End Region

#End Region

#Region " EVENT HANDLERS "

#Region "- ViewMenu"

#End Region

#End Region

#Region " EVENT HANDLERS: RIP-Reencode "

#End Region

End Class
