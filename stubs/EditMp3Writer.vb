' Stands in for the EditMp3Writer control of the Yeti.MMedia.Mp3 library: a UserControl that
' edits an Mp3WriterConfig. Callers find its child controls by name, so the names and nesting
' (tabControl1 > tabPage2 > ..., groupBoxVBR > ...) are part of its contract.
Imports WaveLib

Namespace Yeti.MMedia.Mp3

    Public Class EditMp3Writer
        Inherits UserControl

        ''' <summary>Raised when a setting in the control changes.</summary>
        Public Event ConfigChange As EventHandler

        Private m_Config As New Mp3WriterConfig()
        Private m_Loading As Boolean

        Private tabControl1 As New TabControl()
        Private tabPage2 As New TabPage()
        Private textBoxMpegVersion As New TextBox()
        Private comboBoxBitRate As New ComboBox()
        Private checkBoxCopyRight As New CheckBox()
        Private checkBoxCRC As New CheckBox()
        Private checkBoxOriginal As New CheckBox()
        Private checkBoxPrivate As New CheckBox()
        Private checkBoxVBR As New CheckBox()
        Private groupBoxVBR As New GroupBox()
        Private comboBoxVBRMethod As New ComboBox()
        Private comboBoxMaxBitRate As New ComboBox()
        Private comboBoxAvgBitrate As New ComboBox()
        Private trackBarVBRQuality As New TrackBar()

        Private Shared ReadOnly VbrMethodNames As String() = {"NONE", "DEFAULT", "OLD", "NEW", "MTRH", "ABR"}

        Public Sub New()
            Me.Size = New Size(316, 270)

            tabControl1.Name = "tabControl1"
            tabControl1.Dock = DockStyle.Fill
            tabPage2.Name = "tabPage2"
            tabPage2.Text = "MPEG"
            tabControl1.TabPages.Add(tabPage2)
            Me.Controls.Add(tabControl1)

            AddLabel(tabPage2, "MPEG Version:", 8, 11)
            Place(textBoxMpegVersion, "textBoxMpegVersion", tabPage2, 100, 8, 80)
            textBoxMpegVersion.ReadOnly = True
            AddLabel(tabPage2, "Bit rate (kbps):", 8, 37)
            Place(comboBoxBitRate, "comboBoxBitRate", tabPage2, 100, 34, 80)

            PlaceCheck(checkBoxCopyRight, "checkBoxCopyRight", "Copyright", 8, 62)
            PlaceCheck(checkBoxCRC, "checkBoxCRC", "CRC", 110, 62)
            PlaceCheck(checkBoxOriginal, "checkBoxOriginal", "Original", 8, 84)
            PlaceCheck(checkBoxPrivate, "checkBoxPrivate", "Private", 110, 84)
            PlaceCheck(checkBoxVBR, "checkBoxVBR", "Enable VBR", 8, 106)

            groupBoxVBR.Name = "groupBoxVBR"
            groupBoxVBR.Text = "VBR"
            groupBoxVBR.SetBounds(4, 128, 296, 110)
            tabPage2.Controls.Add(groupBoxVBR)
            AddLabel(groupBoxVBR, "Method:", 6, 19)
            Place(comboBoxVBRMethod, "comboBoxVBRMethod", groupBoxVBR, 70, 16, 80)
            comboBoxVBRMethod.Items.AddRange(VbrMethodNames)
            AddLabel(groupBoxVBR, "Max:", 160, 19)
            Place(comboBoxMaxBitRate, "comboBoxMaxBitRate", groupBoxVBR, 200, 16, 70)
            AddLabel(groupBoxVBR, "Average:", 160, 47)
            Place(comboBoxAvgBitrate, "comboBoxAvgBitrate", groupBoxVBR, 220, 44, 60)
            AddLabel(groupBoxVBR, "Quality:", 6, 47)
            trackBarVBRQuality.Name = "trackBarVBRQuality"
            trackBarVBRQuality.Minimum = 0
            trackBarVBRQuality.Maximum = 9
            trackBarVBRQuality.SetBounds(6, 64, 150, 40)
            groupBoxVBR.Controls.Add(trackBarVBRQuality)

            AddHandler comboBoxBitRate.TextChanged, AddressOf OnSettingChanged
            AddHandler checkBoxCopyRight.CheckedChanged, AddressOf OnSettingChanged
            AddHandler checkBoxCRC.CheckedChanged, AddressOf OnSettingChanged
            AddHandler checkBoxOriginal.CheckedChanged, AddressOf OnSettingChanged
            AddHandler checkBoxPrivate.CheckedChanged, AddressOf OnSettingChanged
            AddHandler checkBoxVBR.CheckedChanged, AddressOf OnSettingChanged
            AddHandler comboBoxVBRMethod.TextChanged, AddressOf OnSettingChanged
            AddHandler comboBoxMaxBitRate.TextChanged, AddressOf OnSettingChanged
            AddHandler comboBoxAvgBitrate.TextChanged, AddressOf OnSettingChanged
            AddHandler trackBarVBRQuality.ValueChanged, AddressOf OnSettingChanged

            LoadControls(m_Config)
        End Sub

        Private Shared Sub AddLabel(ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer)
            Dim l As New Label()
            l.Text = text
            l.AutoSize = True
            l.Location = New Point(x, y)
            parent.Controls.Add(l)
        End Sub

        Private Shared Sub Place(ByVal c As Control, ByVal name As String, ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer)
            c.Name = name
            c.SetBounds(x, y, width, 21)
            parent.Controls.Add(c)
        End Sub

        Private Sub PlaceCheck(ByVal c As CheckBox, ByVal name As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer)
            c.Text = text
            Place(c, name, tabPage2, x, y, 100)
        End Sub

        Private Sub OnSettingChanged(ByVal sender As Object, ByVal e As EventArgs)
            groupBoxVBR.Enabled = checkBoxVBR.Checked
            If Not m_Loading Then RaiseEvent ConfigChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Get: a new Mp3WriterConfig built from the controls' current values (a bit-rate text that
        ''' is not a number keeps the last applied value). Set: loads the values into the controls;
        ''' Nothing keeps the default 44100 Hz, 16-bit, stereo config.
        ''' </summary>
        Public Property Config() As AudioWriterConfig
            Get
                Return BuildFromControls()
            End Get
            Set(ByVal value As AudioWriterConfig)
                If value Is Nothing Then Return
                Dim mp3 As Mp3WriterConfig = TryCast(value, Mp3WriterConfig)
                If mp3 Is Nothing Then mp3 = New Mp3WriterConfig(value.Format)
                m_Config = Copy(mp3)
                LoadControls(m_Config)
            End Set
        End Property

        ''' <summary>Stores the controls' values as the applied configuration.</summary>
        Public Sub DoApply()
            m_Config = BuildFromControls()
        End Sub

        ''' <summary>Puts the default settings (for the current input format) back into the controls.</summary>
        Public Sub DoSetInitialValues()
            LoadControls(New Mp3WriterConfig(m_Config.Format))
            RaiseEvent ConfigChange(Me, EventArgs.Empty)
        End Sub

        Private Shared Function Copy(ByVal src As Mp3WriterConfig) As Mp3WriterConfig
            Dim f As WaveFormat = src.Format
            Dim c As New Mp3WriterConfig(New WaveFormat(f.nSamplesPerSec, f.wBitsPerSample, f.nChannels))
            c.BitRate = src.BitRate
            c.Copyright = src.Copyright
            c.Crc = src.Crc
            c.Original = src.Original
            c.Private = src.Private
            c.VbrEnabled = src.VbrEnabled
            c.VbrMethod = src.VbrMethod
            c.VbrQuality = src.VbrQuality
            c.VbrMaxBitRate = src.VbrMaxBitRate
            c.VbrAvgBitRate = src.VbrAvgBitRate
            Return c
        End Function

        Private Sub LoadControls(ByVal c As Mp3WriterConfig)
            m_Loading = True
            Try
                Dim rates() As Integer = Mp3WriterConfig.BitRatesFor(c.Format.nSamplesPerSec)
                For Each combo As ComboBox In New ComboBox() {comboBoxBitRate, comboBoxMaxBitRate, comboBoxAvgBitrate}
                    combo.Items.Clear()
                    For Each r As Integer In rates
                        combo.Items.Add(r.ToString())
                    Next
                Next
                textBoxMpegVersion.Text = c.MpegVersion
                comboBoxBitRate.Text = c.BitRate.ToString()
                checkBoxCopyRight.Checked = c.Copyright
                checkBoxCRC.Checked = c.Crc
                checkBoxOriginal.Checked = c.Original
                checkBoxPrivate.Checked = c.Private
                checkBoxVBR.Checked = c.VbrEnabled
                comboBoxVBRMethod.Text = VbrMethodNames(CInt(c.VbrMethod))
                comboBoxMaxBitRate.Text = c.VbrMaxBitRate.ToString()
                comboBoxAvgBitrate.Text = c.VbrAvgBitRate.ToString()
                trackBarVBRQuality.Value = Math.Max(0, Math.Min(9, c.VbrQuality))
                groupBoxVBR.Enabled = c.VbrEnabled
            Finally
                m_Loading = False
            End Try
        End Sub

        Private Function BuildFromControls() As Mp3WriterConfig
            Dim c As Mp3WriterConfig = Copy(m_Config)
            c.BitRate = ParseRate(comboBoxBitRate.Text, m_Config.BitRate)
            c.Copyright = checkBoxCopyRight.Checked
            c.Crc = checkBoxCRC.Checked
            c.Original = checkBoxOriginal.Checked
            c.Private = checkBoxPrivate.Checked
            c.VbrEnabled = checkBoxVBR.Checked
            Dim m As Integer = Array.IndexOf(VbrMethodNames, comboBoxVBRMethod.Text.Trim().ToUpperInvariant())
            If m >= 0 Then c.VbrMethod = CType(m, VbrMethod)
            c.VbrMaxBitRate = ParseRate(comboBoxMaxBitRate.Text, m_Config.VbrMaxBitRate)
            c.VbrAvgBitRate = ParseRate(comboBoxAvgBitrate.Text, m_Config.VbrAvgBitRate)
            c.VbrQuality = trackBarVBRQuality.Value
            Return c
        End Function

        Private Shared Function ParseRate(ByVal text As String, ByVal fallback As Integer) As Integer
            Dim v As Integer
            If Integer.TryParse(text.Trim(), v) AndAlso v > 0 Then Return v
            Return fallback
        End Function
    End Class

End Namespace
