#Region " Option Statements "

Option Strict On
Option Explicit On 

#End Region

#Region " Imports "

Imports System
Imports System.Web
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Security.Permissions

#End Region

#Region " Security "

#End Region

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
