''' <summary>
''' Wraps the EditMp3Writer1 MP3 encoder settings editor so a caller can preset and read back
''' encoding choices as plain properties. The caller sets the writable properties before showing the
''' form. Shown pushes them into the editor's controls, found by name under tabControl1/tabPage2,
''' and Apply or Ok copies the controls back into the fields and captures the editor's Config for
''' ConfigSet. MPEGVersion only flows out of the editor, and the four VBR values are pushed and
''' pulled only while VBR is enabled.
''' </summary>
Public Class frmCompressCfg

    ''' <summary>
    ''' Stays Nothing until Shown runs, then is reassigned on every Apply and Ok.
    ''' </summary>
    Private m_Config As Yeti.MMedia.Mp3.Mp3WriterConfig
    ' mpeg 1 or 2
    Private m_MPEGVersion As String
    Private m_BitRate As String
    Private m_IsCopyRight As Boolean
    Private m_IsCRC As Boolean
    Private m_IsOriginal As Boolean
    Private m_IsPrivate As Boolean
    Private m_IsVBREnabled As Boolean
    Private m_VBRMethod As String
    Private m_VBRMaxBitRate As String
    Private m_VBRAvgBitRate As String
    ''' <summary>
    ''' When VBR is enabled this must lie within the quality TrackBar's Minimum to Maximum range,
    ''' because Shown assigns it to TrackBar.Value, which throws outside that range.
    ''' </summary>
    Private m_VBRQuality As Integer

#Region "Properties"

    ' MPEGVersion
    Public ReadOnly Property [MPEGVersion]() As String
        Get
            ' There is no setter because this value is read from textBoxMpegVersion in Shown and
            ' UpdateProperties, so a caller cannot preset it.
            Return m_MPEGVersion
        End Get
    End Property

    ' BitRate
    Public Property [BitRate]() As String
        Get
            Return m_BitRate
        End Get
        Set(ByVal value As String)
            m_BitRate = value
        End Set
    End Property

    ' IsCopyRight
    Public Property [IsCopyRight]() As Boolean
        Get
            Return m_IsCopyRight
        End Get
        Set(ByVal value As Boolean)
            m_IsCopyRight = value
        End Set
    End Property

    ' IsCRC
    Public Property [IsCRC]() As Boolean
        Get
            Return m_IsCRC
        End Get
        Set(ByVal value As Boolean)
            m_IsCRC = value
        End Set
    End Property

    ' IsOriginal
    Public Property [IsOriginal]() As Boolean
        Get
            Return m_IsOriginal
        End Get
        Set(ByVal value As Boolean)
            m_IsOriginal = value
        End Set
    End Property

    ' IsPrivate
    Public Property [IsPrivate]() As Boolean
        Get
            Return m_IsPrivate
        End Get
        Set(ByVal value As Boolean)
            m_IsPrivate = value
        End Set
    End Property

    ' IsVBREnabled
    Public Property [IsVBREnabled]() As Boolean
        Get
            Return m_IsVBREnabled
        End Get
        Set(ByVal value As Boolean)
            m_IsVBREnabled = value
        End Set
    End Property

    ' VBRMethod
    Public Property [VBRMethod]() As String
        Get
            Return m_VBRMethod
        End Get
        Set(ByVal value As String)
            m_VBRMethod = value
        End Set
    End Property

    ' VBRMaxBitRate
    Public Property [VBRMaxBitRate]() As String
        Get
            Return m_VBRMaxBitRate
        End Get
        Set(ByVal value As String)
            m_VBRMaxBitRate = value
        End Set
    End Property

    ' VBRAvgBitRate
    Public Property [VBRAvgBitRate]() As String
        Get
            Return m_VBRAvgBitRate
        End Get
        Set(ByVal value As String)
            m_VBRAvgBitRate = value
        End Set
    End Property

    ' VBRQuality
    Public Property [VBRQuality]() As Integer
        Get
            Return m_VBRQuality
        End Get
        Set(ByVal value As Integer)
            m_VBRQuality = value
        End Set
    End Property

    Public ReadOnly Property [ConfigSet]() As Yeti.MMedia.Mp3.Mp3WriterConfig
        Get
            ' Read this after the form closes; before Shown it returns Nothing.
            Return m_Config
        End Get
    End Property

#End Region

    Private Sub frmCompressCfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub frmCompressCfg_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The string indexer on Controls returns Nothing for an unknown name, so renaming any of
        ' these controls inside the editor makes the CType lines below fail with a
        ' NullReferenceException.
        Dim ctlTabPage As Control = EditMp3Writer1.Controls("tabControl1").Controls("tabPage2")

        ' Mpeg Version
        m_MPEGVersion = ctlTabPage.Controls("textBoxMpegVersion").Text

        ' Bitrate
        CType(ctlTabPage.Controls("comboBoxBitRate"), System.Windows.Forms.ComboBox).Text = m_BitRate

        ' Copyright
        CType(ctlTabPage.Controls("checkBoxCopyRight"), System.Windows.Forms.CheckBox).Checked = m_IsCopyRight

        ' CRC
        CType(ctlTabPage.Controls("checkBoxCRC"), System.Windows.Forms.CheckBox).Checked = m_IsCRC

        ' Original
        CType(ctlTabPage.Controls("checkBoxOriginal"), System.Windows.Forms.CheckBox).Checked = m_IsOriginal

        ' Private
        CType(ctlTabPage.Controls("checkBoxPrivate"), System.Windows.Forms.CheckBox).Checked = m_IsPrivate

        ' VBR Enabled
        CType(ctlTabPage.Controls("checkBoxVBR"), System.Windows.Forms.CheckBox).Checked = m_IsVBREnabled

        ' If VBREnabled is true then we try and set the VBR properties
        If m_IsVBREnabled = True Then
            ' VBRMethod
            CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxVBRMethod"), System.Windows.Forms.ComboBox).Text = m_VBRMethod

            ' VBRMaxBitRate
            CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxMaxBitRate"), System.Windows.Forms.ComboBox).Text = m_VBRMaxBitRate

            ' VBRAvgBitRate
            CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxAvgBitrate"), System.Windows.Forms.ComboBox).Text = m_VBRAvgBitRate

            ' VBRQuality
            CType(ctlTabPage.Controls("groupBoxVBR").Controls("trackBarVBRQuality"), System.Windows.Forms.TrackBar).Value = m_VBRQuality
        End If

        ' Cleanup
        ctlTabPage = Nothing
        ' Captured after the controls are filled, so closing without Apply or Ok leaves ConfigSet
        ' as the editor's Config at show time.
        m_Config = CType(EditMp3Writer1.Config, Yeti.MMedia.Mp3.Mp3WriterConfig)

    End Sub

    Private Sub editMp3Writer1_ConfigChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditMp3Writer1.ConfigChange
        ' Any edit re-enables Apply, and Apply disables it again after copying, so an enabled
        ' Apply button marks edits not yet copied into the properties.
        btnApply.Enabled = True
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        UpdateProperties()
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Ok calls UpdateProperties before closing, so edits made after the last Apply reach the
    ''' properties.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Closing any other way keeps the values from the last Apply, or the caller's presets if
        ' Apply was never pressed.
        UpdateProperties()
        Close()
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        ' Only the editor's controls are reset here; the properties keep their values until Apply
        ' or Ok copies the controls back.
        EditMp3Writer1.DoSetInitialValues()
    End Sub

    ''' <summary>
    ''' Pulls values in the reverse direction from Shown, control to field. If the VBR box is
    ''' unchecked, the four VBR fields keep their previous values rather than being cleared, so
    ''' turning VBR back on in a later Shown restores them.
    ''' </summary>
    Private Sub UpdateProperties()
        ' Same as above
        Dim ctlTabPage As Control = EditMp3Writer1.Controls("tabControl1").Controls("tabPage2")

        ' Mpeg Version
        m_MPEGVersion = ctlTabPage.Controls("textBoxMpegVersion").Text

        ' Bitrate
        m_BitRate = CType(ctlTabPage.Controls("comboBoxBitRate"), System.Windows.Forms.ComboBox).Text

        ' Copyright
        m_IsCopyRight = CType(ctlTabPage.Controls("checkBoxCopyRight"), System.Windows.Forms.CheckBox).Checked

        ' CRC
        m_IsCRC = CType(ctlTabPage.Controls("checkBoxCRC"), System.Windows.Forms.CheckBox).Checked

        ' Original
        m_IsOriginal = CType(ctlTabPage.Controls("checkBoxOriginal"), System.Windows.Forms.CheckBox).Checked

        ' Private
        m_IsPrivate = CType(ctlTabPage.Controls("checkBoxPrivate"), System.Windows.Forms.CheckBox).Checked

        ' VBR Enabled
        m_IsVBREnabled = CType(ctlTabPage.Controls("checkBoxVBR"), System.Windows.Forms.CheckBox).Checked

        ' If VBREnabled is true then we try and set the VBR properties
        If m_IsVBREnabled = True Then

            ' VBRMethod
            m_VBRMethod = CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxVBRMethod"), System.Windows.Forms.ComboBox).Text

            ' VBRMaxBitRate
            m_VBRMaxBitRate = CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxMaxBitRate"), System.Windows.Forms.ComboBox).Text

            ' VBRAvgBitRate
            m_VBRAvgBitRate = CType(ctlTabPage.Controls("groupBoxVBR").Controls("comboBoxAvgBitrate"), System.Windows.Forms.ComboBox).Text

            ' VBRQuality
            m_VBRQuality = CType(ctlTabPage.Controls("groupBoxVBR").Controls("trackBarVBRQuality"), System.Windows.Forms.TrackBar).Value

        End If

        ' Cleanup
        ctlTabPage = Nothing
        ' Fetched again so ConfigSet follows the editor's current Config rather than the one seen
        ' at Shown.
        m_Config = CType(EditMp3Writer1.Config, Yeti.MMedia.Mp3.Mp3WriterConfig)

    End Sub

End Class
