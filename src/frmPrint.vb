' Lets the user choose which pages of the previewed report to print and which printer to use, then
' passes the choice back through shared state in mDrawPicture before closing. Load sets the result
' to Cancel and reads the current printer name, so the result stays Cancel unless the Print button
' succeeds. The Print button reads the three radio buttons and checks a typed page range against
' mDrawPicture.SelectedTotalNum. Only after every check passes does it write the page selection,
' range text, printer name and OK. The printer-setting button changes the printer through the
' preview form's report object.
Option Strict Off
Option Explicit On
#Region "Imports"
Imports VB = Microsoft.VisualBasic
#End Region
Public Class frmPrint
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Printer name held by this dialog. It is copied from mDrawPicture on load, and
    ''' mDrawPicture.PrinterDeviceName is written back from it only when Print succeeds.
    ''' </summary>
    Private emPrinterDeviceName As String
    Private Sub cmdPrinterSetting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrinterSetting.Click
        With mPrintPreview.PrintPreviewForm.XlsxReport1
            ' SetPrinter is passed the current name. Only when it returns True is the name read
            ' again from the report's Printer and shown in Label3; otherwise the old name stays.
            If .Option.SetPrinter(True, emPrinterDeviceName) = True Then
                Application.DoEvents()
                emPrinterDeviceName = .Printer.PrinterName
                Label3.Text = emPrinterDeviceName
            End If
        End With
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        mDrawPicture.ReturnDialog = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each failed check shows a warning, selects the faulty text and exits before ReturnDialog is
    ''' changed, so the caller still sees the Cancel set on load.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim intSelectBoundary As Short
        Dim strTempStartPageNo As String
        Dim strTempEndPageNo As String

        If OptAllPage.Checked = True Then
            mDrawPicture.PrintPageSelect = mDrawPicture.PageSelect.MM_AllPage
        ElseIf OPtShownPage.Checked Then
            mDrawPicture.PrintPageSelect = mDrawPicture.PageSelect.MM_ShownPage
        Else
            With Me.txtPageRange
                Select Case .Text
                    Case ""
                        MessageBox.Show("ページ範囲が無効です。ページ数を指定してください。", "Sky-eye", MessageBoxButtons.OK)
                        Exit Sub
                    Case Else
                        If Not CheckFormat(.Text) Then
                            MessageBox.Show("ページ番号の指定が不正です。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            .SelectionStart = 0
                            .SelectionLength = .Text.Length
                            .Select()
                            Exit Sub
                        Else
                            ' Position of the one hyphen that CheckFormat allows. A value of -1
                            ' means a single page number; otherwise the text is split around the
                            ' hyphen, so "3-5" gives 1, start "3" and end "5".
                            intSelectBoundary = CShort(.Text.IndexOf("-"))
                            If intSelectBoundary = -1 Then
                                strTempStartPageNo = .Text
                                strTempEndPageNo = ""

                                ' A single page must be nonzero and no larger than
                                ' SelectedTotalNum. With a total of 10, "12" fails the second
                                ' test.
                                If Val(strTempStartPageNo) = 0 Then
                                    MessageBox.Show("ページ番号の指定が不正です。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    .SelectionStart = 0
                                    .SelectionLength = .Text.Length
                                    .Select()
                                    Exit Sub

                                ElseIf Val(strTempStartPageNo) > mDrawPicture.SelectedTotalNum Then
                                    MessageBox.Show("ページ番号が最大ページ数を超えています。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    .SelectionStart = 0
                                    .SelectionLength = .Text.Length
                                    .Select()
                                    Exit Sub
                                End If

                            Else
                                If intSelectBoundary = 0 Then
                                    strTempStartPageNo = String.Empty
                                Else
                                    strTempStartPageNo = .Text.Substring(0, intSelectBoundary)
                                End If
                                strTempEndPageNo = .Text.Substring(intSelectBoundary + 1)


                                ' Rejects a zero start or a reversed range, so "5-3" fails because
                                ' 5 > 3, while "3-5" goes on to the upper-bound check.
                                If Val(strTempStartPageNo) = 0 _
                                    Or Val(strTempStartPageNo) > Val(strTempEndPageNo) Then
                                    MessageBox.Show("ページ番号の指定が不正です。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    .SelectionStart = 0
                                    .SelectionLength = .Text.Length
                                    .Select()
                                    Exit Sub
                                ElseIf Val(strTempEndPageNo) > mDrawPicture.SelectedTotalNum Then
                                    MessageBox.Show("ページ番号が最大ページ数を超えています。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    ' Selects only the text after the hyphen, so in "3-12" the
                                    ' selection covers "12" and the user can retype just the end
                                    ' page.
                                    .SelectionStart = .Text.IndexOf("-") + 1
                                    .SelectionLength = .Text.Length - (.Text.IndexOf("-") + 1)
                                    .Select()
                                    Exit Sub
                                End If

                            End If
                        End If
                End Select

            End With

            ' The range is passed on as the raw text, not as the parsed numbers.
            mDrawPicture.strPageRange = txtPageRange.Text
            mDrawPicture.PrintPageSelect = mDrawPicture.PageSelect.MM_IndicatedPage
        End If

        mDrawPicture.ReturnDialog = Windows.Forms.DialogResult.OK
        mDrawPicture.PrinterDeviceName = emPrinterDeviceName
        Me.Close()
    End Sub
    Private Sub frmPrint_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iCaption As Integer

        ' Default result, so closing the window any way other than a successful Print reports
        ' Cancel.
        mDrawPicture.ReturnDialog = Windows.Forms.DialogResult.Cancel

        'ラジオボタン初期化
        OptAllPage.Checked = True
        txtPageRange.Enabled = False
        txtPageRange.BackColor = System.Drawing.SystemColors.Control

        ' Places the dialog 100 pixels to the right of the preview form and down by the system
        ' caption height.
        iCaption = mDrawPicture.GetSystemMetrics(SM_CYCAPTION)
        Me.Location = New System.Drawing.Point(mPrintPreview.PrintPreviewForm.Left + 100, mPrintPreview.PrintPreviewForm.Top + iCaption)

        emPrinterDeviceName = mDrawPicture.PrinterDeviceName
        Label3.Text = emPrinterDeviceName
    End Sub
    ''' <summary>
    ''' Returns True only when every character is a digit or a hyphen and no more than one hyphen
    ''' appears, so "1-2-3" fails at the second hyphen. It does not check for numbers on either side
    ''' of the hyphen; the caller does that.
    ''' </summary>
    Private Function CheckFormat(ByVal strText As String) As Boolean
        Dim intCounter As Short
        Dim shtCharCount As Short
        Dim intLength As Integer
        Dim strAlphaNum As String

        shtCharCount = 0
        intLength = strText.Length
        For intCounter = 0 To intLength - 1
            strAlphaNum = strText.Substring(intCounter, 1)
            Select Case strAlphaNum
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    '処理なし
                Case "-"
                    shtCharCount = CShort(shtCharCount + 1)
                    If shtCharCount <= 1 Then
                        '処理なし
                    Else
                        CheckFormat = False
                        Exit Function
                    End If
                Case Else
                    CheckFormat = False
                    Exit Function
            End Select
        Next intCounter
        CheckFormat = True
    End Function
    ''' <summary>
    ''' Discards every typed key except backspace (code 8), the digits and the hyphen. CheckFormat
    ''' still checks the whole text when Print is pressed.
    ''' </summary>
    Private Sub txtPageRange_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPageRange.KeyPress
        Dim KeyAscii As Integer = AscW(eventArgs.KeyChar)
        If KeyAscii <> 8 Then
            If (KeyAscii < AscW("0")) Or (KeyAscii > AscW("9")) Then
                If KeyAscii <> AscW("-") Then
                    eventArgs.Handled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The all-pages and shown-page options disable the range box and grey it out. Only the
    ''' selected-pages option enables it, with a white background.
    ''' </summary>
    Private Sub OptAllPage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAllPage.CheckedChanged
        txtPageRange.Enabled = False
        txtPageRange.BackColor = System.Drawing.SystemColors.Control
    End Sub
    Private Sub OptSelectedPage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSelectedPage.CheckedChanged
        txtPageRange.Enabled = True
        txtPageRange.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub OPtShownPage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPtShownPage.CheckedChanged
        txtPageRange.Enabled = False
        txtPageRange.BackColor = System.Drawing.SystemColors.Control
    End Sub
End Class
