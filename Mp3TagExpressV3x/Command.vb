Imports System.Windows.Forms

Friend Class Command

    Delegate Sub Action()
    Private m_action As Action

#Region "'Enabled' state"

    ''' <summary>
    ''' Commands start enabled, matching the default state the commanders assume for their UI
    ''' elements.
    ''' </summary>
    Private m_isEnabled As Boolean = True

    ' Occurs when the value of the 'Enabled' property is changed
    Public Event EnableChanged(ByVal sender As Object, ByVal e As EnableChangedEventArgs)

    ' Updates the enabled state, then generates an 'EnableChanged' event
    Public Property Enabled() As Boolean
        Get
            Return m_isEnabled
        End Get

        Set(ByVal newValue As Boolean)
            ' The event fires only on a real change, so setting the same value again raises
            ' nothing and leaves bound UI elements untouched.
            If m_isEnabled <> newValue Then
                m_isEnabled = newValue
                ' Listeners receive the value just stored, read back through the property.
                RaiseEvent EnableChanged(Me, New EnableChangedEventArgs(Enabled))
            End If
        End Set
    End Property

    ' Provides information about the changed 'IsEnabled' value
    Public Class EnableChangedEventArgs
        Inherits EventArgs

        ' Creates a new new instance that identifies the new enabled state of the change
        Sub New(ByVal isEnabled As Boolean)
            m_isEnabled = isEnabled
        End Sub

        Private m_isEnabled As Boolean

        ' Retrieves the enabled state
        Public ReadOnly Property IsEnabled() As Boolean
            Get
                Return m_isEnabled
            End Get
        End Property
    End Class

#End Region

#Region "Execute"

    ' Executes the command's action
    Public Sub Execute()
        m_action()
    End Sub

#End Region

    ' Create a new instance for the specified action
    Public Sub New(ByVal action As Action)
        m_action = action
    End Sub

End Class
