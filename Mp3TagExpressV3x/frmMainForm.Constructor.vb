Option Strict On
Option Explicit On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Web

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~    Summary:    All class fields, data, and variables used by the class
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

    '~~~ Join local dictionary object from filemanipulation.vb section for building a set of
    '~~~ unique album identifiers for dependent tag population for albums when
    '~~~ called by 'UpdateTagsInDirectoryAlbumName' called by 'mnuItmAutoSyncTagsToAlbum_Click'
    Private albumIds As New Dictionary(Of String, MusicExplorer.Album)

    '~~~ Main frmMainForm Class stack for multiple Undo operations
    Protected stackUndo As New Stack
    ''' <summary>
    ''' Kept beside stackUndo as a separate typed stack of integers; both are empty when the form is
    ''' built.
    ''' </summary>
    Protected stackUndoElements As New Stack(Of Integer)

    '~~~ Main listview sort delegate object

    Private iFoundItems As Integer = 0
    ''' <summary>
    ''' An empty string means no file is playing.
    ''' </summary>
    Private strCurrPlayingFile As String = ""
    ''' <summary>
    ''' VB array bounds are upper bounds, so this is 11 by 11 with indices 0 to 10. The two hint
    ''' pointers below start at 1, not 0.
    ''' </summary>
    Private arrStrHintBarHelpText(10, 10) As String
    Private iHintBarHelpPtr As Integer = 1
    Private iHintBarHelpHintPtr As Integer = 1
    ''' <summary>
    ''' Both play list data sets start empty, with no tables.
    ''' </summary>
    Private DsetAudioPlayList As New DataSet
    Private DsetVideoPlayList As New DataSet
    ''' <summary>
    ''' -1 means no index is set, since any real list index is 0 or higher.
    ''' </summary>
    Private iEnqueuSetPointIdx As Integer = -1
    ''' <summary>
    ''' -1 means no jump is pending.
    ''' </summary>
    Private iJumpToTrackAfterCurrentPtr As Integer = -1
    ''' <summary>
    ''' The CD door is taken as closed until the code records otherwise.
    ''' </summary>
    Private CDDoorOpen As Boolean = False
    Private iSearchErrorLogFileNumber As Integer = 2
    Private iFileHandleSearchResults As Integer = 0
    Private iFileMD5HashResults As Integer = 4

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Created after InitializeComponent because ListViewPlayList does not exist before that
        ' call, so attaching the sorter earlier would throw a NullReferenceException.
        lvwColumnSorter = New ListViewColumnSorter()
        ' It becomes the list's ListViewItemSorter at the first column header click (Mono re-sorts
        ' on every Add with an installed sorter, and one whose Order is None scrambles the rows).
        ' Shared through GlbAppVars, so every new form replaces the device object any earlier form
        ' created.
        GlbAppVars.dcCDDevice = New DeviceController.CDDevice()
        Application.EnableVisualStyles()
    End Sub

    ''' <summary>
    ''' Only a call with disposing True releases the designer components; a finalizer call leaves
    ''' managed objects alone.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~ Create locations of form objects to be used later in application
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

End Class
