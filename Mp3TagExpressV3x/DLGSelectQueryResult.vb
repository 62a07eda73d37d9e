''' <summary>
''' A dialog that lists freedb query results in a list box and lets the user pick one. The
''' constructor fills the list from the supplied collection's enumerator, after InitializeComponent
''' has created the controls. OK copies the selected item into SelectedQueryResult and closes with
''' DialogResult.OK. Cancel closes with DialogResult.Cancel and leaves that property as it was.
''' </summary>
Public Class DLGSelectQueryResult
    Private m_SelectedQueryResult As Freedb.QueryResult

    Public Property SelectedQueryResult() As Freedb.QueryResult
        Get
            Return m_SelectedQueryResult
        End Get
        Set(ByVal value As Freedb.QueryResult)
            m_SelectedQueryResult = value
        End Set
    End Property

    Private m_results As Freedb.QueryResultCollection

    Public Sub New(ByVal results As Freedb.QueryResultCollection)
        m_results = results
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim result As Freedb.QueryResult
        ' Filling happens after InitializeComponent because LBQueryResults only exists once the
        ' designer code has run.
        Dim enumerator As Freedb.IQueryResultEnumerator = m_results.GetEnumerator()
        While enumerator.MoveNext()
            result = enumerator.Current()
            LBQueryResults.Items.Add(result)
        End While
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'selected records
        If LBQueryResults.SelectedIndex <> -1 Then
            ' With nothing selected, SelectedQueryResult keeps its earlier value, but the dialog
            ' still returns OK.
            m_SelectedQueryResult = CType(LBQueryResults.SelectedItem, Freedb.QueryResult)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
