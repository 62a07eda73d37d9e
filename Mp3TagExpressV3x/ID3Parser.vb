''' <summary>
''' Contract for an ID3 tag handler: read or save tags (optionally as Unicode), show a dialog, and
''' report descriptive and tag text.
''' </summary>
Public Interface ID3Parser
    Sub GetId3()
    Sub SaveId3(ByVal booSaveAsUnicode As Boolean)
    Sub ShowDialog()
    Function Nom() As String
    Function NomCourt() As String
    Function Version() As String
    Function Description() As String
    Function GetTitle() As String
    Function GetArtist() As String
    Function Version1Tag() As String
    Function Version2Tag() As String
End Interface
