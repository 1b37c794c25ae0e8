''' <summary>
''' Dialog that collects JPEG save options (quality, Exif, Exif thumbnail, chroma subsampling and
''' progressive mode) and, only on OK, copies them into ImageView's fields. Load applies defaults
''' and enables the Exif boxes only when the current file has Exif info. m_ReturnDialog starts as
''' Cancel and only the OK button changes it. Changes to the Exif box are ignored until Shown sets
''' FlagFormShown, so the values set during Load do not alter the thumbnail box.
''' </summary>
Friend Class frmJPEGOption

    ''' <summary>
    ''' Set on first Load, so quality 95, 4:2:2 and non-progressive are defaults only once per form
    ''' instance; later loads keep the last values accepted with OK.
    ''' </summary>
    Private FlagfrmSaveAsInfoOnceLoad As Boolean

    Private emstrFilePath As String
    Private FlagFormShown As Boolean

    Private emSaveQuality As Integer
    Private emFlagSaveExif As Boolean
    Private emFlagSaveExifThumbNail As Boolean
    ''' <summary>
    ''' Cast to and from ComboSubSampling.SelectedIndex, so the enum's numeric values must follow
    ''' the item order added in Load.
    ''' </summary>
    Private emSubSampling As cPublicVar.EnumSubSampling
    ''' <summary>
    ''' Stored as 0 or 1 and turned back into a check state with CBool on load.
    ''' </summary>
    Private emJPEGProgressive As Integer

    Private Sub SaveQualityUpDown_KeyPress(sender As Object, e As Windows.Forms.KeyPressEventArgs) Handles SaveQualityUpDown.KeyPress

        Dim strKeyChar As Char

        strKeyChar = e.KeyChar

        ' Enter is swallowed, and so is anything not listed. Backspace, digits and characters from
        ' "`" to "i" pass through.
        Select Case strKeyChar
            Case ControlChars.Cr

                e.Handled = True
            Case ControlChars.Back
            Case "0"c To "9"c
            Case "`"c To "i"c
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        ' This is the only place OK is set; Load resets the result to Cancel.
        m_ReturnDialog = DialogResult.OK

        emFlagSaveExif = CheckExif.Checked

        ' A disabled thumbnail box forces false whatever its check state. It is disabled when
        ' there is no Exif, or when Exif was unchecked after the form was shown.
        If CheckExifThumbnail.Enabled = True Then
            emFlagSaveExifThumbNail = CheckExifThumbnail.Checked
        Else
            emFlagSaveExifThumbNail = False
        End If

        ' For example, index 2 (4:4:4) becomes enum value 2.
        emSubSampling = CType(ComboSubSampling.SelectedIndex, cPublicVar.EnumSubSampling)

        If CheckJPEGProgressive.Checked = True Then
            emJPEGProgressive = 1
        Else
            emJPEGProgressive = 0
        End If

        With SaveQualityUpDown
            ' The up-down holds a Decimal, so it is converted to Int32 and kept within the
            ' control's range.
            emSaveQuality = Convert.ToInt32(.Value)

            If emSaveQuality < .Minimum Then
                emSaveQuality = Convert.ToInt32(.Minimum)
            End If
            If emSaveQuality > .Maximum Then
                emSaveQuality = Convert.ToInt32(.Minimum)
            End If


        End With

        ' ImageView's fields are how the chosen options leave the form; Cancel skips this, so
        ' ImageView keeps its previous options.
        ImageView.emFlagSaveExif = emFlagSaveExif
        ImageView.emFlagSaveExifThumbNail = emFlagSaveExifThumbNail
        ImageView.emSaveQuality = emSaveQuality
        ImageView.emSubSampling = emSubSampling
        ImageView.emJPEGProgressive = emJPEGProgressive

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        m_ReturnDialog = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub frmSaveAsInfo_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load

        If FlagfrmSaveAsInfoOnceLoad = False Then
            emSaveQuality = 95
            emSubSampling = cPublicVar.EnumSubSampling.MM_422
            FlagfrmSaveAsInfoOnceLoad = True

            emJPEGProgressive = 0
        End If

        ' Unlike quality, the Exif flags are set to True again on every load.
        emFlagSaveExif = True
        emFlagSaveExifThumbNail = True

        ' Cleared before the checkboxes are set, so CheckExif_CheckedChanged does nothing during
        ' load.
        FlagFormShown = False

        m_ReturnDialog = DialogResult.Cancel

        emstrFilePath = CStr(ImageView.GetstrFilePathEx())

        SaveQualityUpDown.Value = emSaveQuality

        CheckExif.Checked = emFlagSaveExif
        CheckExifThumbnail.Checked = emFlagSaveExifThumbNail
        CheckJPEGProgressive.Checked = CBool(emJPEGProgressive)
        ' The Exif boxes are enabled only if the file path from ImageView has Exif info.
        If cPublicVar.HasExifInfo(emstrFilePath) = True Then
            CheckExif.Enabled = True
            CheckExifThumbnail.Enabled = True
        Else
            CheckExif.Enabled = False
            CheckExifThumbnail.Enabled = False
        End If

        With ComboSubSampling
            .Items.Clear()

            .Items.Add("4:2:0 (2x2,1x1,1x1) 低品位")
            .Items.Add("4:2:2 (2x1,1x1,1x1) 中品位")
            .Items.Add("4:4:4 (1x1,1x1,1x1) 高品位")

            ' The default MM_422 selects the 4:2:2 item.
            .SelectedIndex = emSubSampling
        End With

        With SaveQualityUpDown
            ' Range 0 to 100; a stored quality outside it is replaced by the minimum before it is
            ' shown.
            .Maximum = 100
            .Minimum = 0

            If emSaveQuality < .Minimum Then
                emSaveQuality = Convert.ToInt32(.Minimum)
            End If
            If emSaveQuality > .Maximum Then
                emSaveQuality = Convert.ToInt32(.Minimum)
            End If

            .Value = emSaveQuality

        End With


    End Sub

    ''' <summary>
    ''' The buttons and group box are drawn by shared helper routines.
    ''' </summary>
    Private Sub btnOK_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint

        btnOKDrawIcon(CType(eventSender, Button), eventArgs.Graphics)

    End Sub
    Private Sub btnCancel_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint

        btnCancelDrawIcon(CType(eventSender, Button), eventArgs.Graphics)

    End Sub
    Private Sub GroupBox2_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint

        GroupBoxDraw3DStyle(CType(eventSender, GroupBox), eventArgs.Graphics)

    End Sub

    Private Sub frmSaveAsInfo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' From here on, user changes to CheckExif drive the thumbnail box; Refresh repaints the
        ' custom-drawn controls.
        FlagFormShown = True
        Me.Refresh()

    End Sub

    Private Sub CheckExif_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExif.CheckedChanged
        If FlagFormShown = False Then
            Exit Sub
        End If

        ' Unchecking Exif disables and clears the thumbnail box; checking it again enables the box
        ' but leaves it unchecked.
        CheckExifThumbnail.Enabled = CheckExif.Checked

        If CheckExifThumbnail.Enabled = False Then
            CheckExifThumbnail.Checked = False
        End If

    End Sub

End Class
