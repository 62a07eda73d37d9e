Imports System.Windows.Forms

Friend MustInherit Class Commander

    ' Initializes a new instance for the specified command
    Protected Sub New(ByVal command As Command)
        m_command = command
        ' The command's event now holds this commander, so the commander lives as long as the
        ' command does even though Connect keeps no reference.
        AddHandler m_command.EnableChanged, AddressOf HandleEnableChangedEvent
    End Sub

    ' Updates the state of the UI element when the 'Enabled' state changes
    Protected MustOverride Sub HandleEnableChangedEvent(ByVal sender As Object, ByVal e As Command.EnableChangedEventArgs)
    ' The command that is executed by the UI element
    Protected m_command As Command
End Class

Friend Class MenuItemCommander
    Inherits Commander

    ' Creates a new instance for the specified item and command
    Protected Sub New(ByVal item As MenuItem, ByVal command As Command)
        MyBase.New(command)
        m_item = item
        AddHandler m_item.Click, AddressOf HandleUIEvent
    End Sub

    ' Updates the state of the menu item when the command's 'Enabled' state changes
    Protected Overrides Sub HandleEnableChangedEvent(ByVal sender As Object, ByVal e As Command.EnableChangedEventArgs)
        ' State is only pushed on a change; the item's own Enabled value is not read or synced
        ' when it is connected.
        m_item.Enabled = e.IsEnabled
    End Sub

    ' Responds to UI events for the item
    Private Sub HandleUIEvent(ByVal sender As Object, ByVal e As EventArgs)
        m_command.Execute()
    End Sub

    Private m_item As MenuItem

#Region "Connect"

    ' Connects the item to the specified command
    Public Shared Sub Connect(ByVal item As MenuItem, ByVal command As Command)
        Dim commander As MenuItemCommander = New MenuItemCommander(item, command)
    End Sub

#End Region

End Class

Friend Class ToolBarButtonCommander
    Inherits Commander

    ' Creates a new instance for the specified button and command
    Protected Sub New(ByVal button As ToolBarButton, ByVal command As Command)
        MyBase.New(command)
        m_button = button
        ' The handler is attached to the parent toolbar, so the button must already belong to a
        ' toolbar before Connect is called. Every button on that toolbar raises this event.
        AddHandler button.Parent.ButtonClick, AddressOf HandleUIEvent
    End Sub

    ' Updates the state of the button when the command's 'Enabled' state changes
    Protected Overrides Sub HandleEnableChangedEvent(ByVal sender As Object, ByVal e As Command.EnableChangedEventArgs)
        m_button.Enabled = e.IsEnabled
    End Sub

    ' Responds to UI events for the item
    Private Sub HandleUIEvent(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        ' Filters out clicks on the toolbar's other buttons that share this handler.
        If m_button Is e.Button Then
            m_command.Execute()
        End If
    End Sub

    Private m_button As ToolBarButton

#Region "Connect"

    ' Connects the item to the specified command
    Public Shared Sub Connect(ByVal button As ToolBarButton, ByVal command As Command)
        Dim commander As ToolBarButtonCommander = New ToolBarButtonCommander(button, command)
    End Sub

#End Region

End Class

Friend Class KeyUpCommander
    Inherits Commander

    ' Creates a new instance for the specified item and command
    Protected Sub New(ByVal key As Keys, ByVal control As Control, ByVal command As Command)
        MyBase.New(command)
        m_key = key
        m_control = control
        AddHandler control.KeyUp, AddressOf HandleUIEvent
    End Sub

    ' Updates the enabled state when the command's 'Enabled' state changes
    Protected Overrides Sub HandleEnableChangedEvent(ByVal sender As Object, ByVal e As Command.EnableChangedEventArgs)
        ' Only this key binding is muted; the control itself stays enabled and keeps receiving
        ' input.
        m_enabled = e.IsEnabled
    End Sub

    ' Responds to UI events for the item
    Private Sub HandleUIEvent(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Only KeyCode is compared, so the key fires the command with or without Shift, Ctrl or
        ' Alt held. It acts once per key release.
        If m_enabled AndAlso e.KeyCode = m_key Then
            m_command.Execute()
        End If
    End Sub

    Private m_control As Control
    Private m_key As Keys
    ''' <summary>
    ''' Starts enabled like a new command and changes only on the next EnableChanged event.
    ''' </summary>
    Private m_enabled As Boolean = True

#Region "Connect"

    ' Connects the item to the specified command
    Public Shared Sub Connect(ByVal key As Keys, ByVal control As Control, ByVal command As Command)
        Dim commander As KeyUpCommander = New KeyUpCommander(key, control, command)
    End Sub

#End Region

End Class
