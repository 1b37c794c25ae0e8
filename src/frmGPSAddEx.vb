' Lets the user view, edit, copy and remove the GPS data of one photo file: latitude and longitude
' as degrees, minutes and seconds with their hemispheres, the image-direction reference and angle,
' and the altitude. Load chooses the file and the owner form's ListView of name/value rows, builds
' a fixed nine-row grid and hides the edit controls. Shown then lays the combo and text boxes over
' the grid cells, and SetGPSData parses the listed strings into fields and controls. Those fields
' are the baseline IsDirty compares with, so OK validates with CheckValidData and writes through
' AddGPSData only when something changed. Writing and the primary deletion build a copy beside the
' photo, delete the original and rename the copy into its place; deletion can fall back to
' re-encoding the image with GDI+ over the same path, and the caller reads the outcome from
' m_ReturnDialog.
Imports System.IO
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Public Class frmGPSAddEx
    ''' <summary>
    ''' Latitude values parsed by SetGPSData from the source list; nothing else assigns them while
    ''' the dialog is open, so they serve as the baseline IsDirty compares the controls with.
    ''' </summary>
    Private IDORef As String
    Private IDODeg As Single
    Private IDOMin As Single
    Private IDOSec As Single
    ''' <summary>
    ''' Longitude counterparts of the latitude fields, filled and compared the same way.
    ''' </summary>
    Private KEIDORef As String
    Private KEIDODeg As Single
    Private KEIDOMIn As Single
    Private KEIDOSec As Single
    ''' <summary>
    ''' Direction reference text as listed, and the direction in degrees computed as the listed
    ''' numerator divided by its denominator.
    ''' </summary>
    Private ImageDirectionRef As String
    Private ImageDirection As Single
    Private AltitudeRef As String
    ''' <summary>
    ''' Number before the parenthesis of the listed altitude, 0 when the list has none.
    ''' </summary>
    Private Altitude As Single
    ''' <summary>
    ''' Points at the owner form's ListView chosen in Load; GetGPSDataItem reads name/value rows
    ''' from it, so SetGPSData can only run after Load has set it.
    ''' </summary>
    Private ListView1 As ListView
    ''' <summary>
    ''' Full path of the photo being edited, set in Load from the owner; the existence check, the
    ''' GPS write and the GPS delete all act on it.
    ''' </summary>
    Private emstrFilePath As String
    ''' <summary>
    ''' Write time to put back after the file is rewritten; Nothing, the Date default, means the
    ''' restore step is skipped.
    ''' </summary>
    Private emLastModifiedTime As Date = Nothing

    '-----------------------------------------------------------------------------
    'ImageView.ListView1からGPS関連のデータを取得し、画面に表示する
    'GSPに関する要素は数Byteから2VX幾つものデータをとるので、直感的な表示に変換してから
    'グリッドにセットする必要がある。
    '-----------------------------------------------------------------------------
    Private Sub SetGPSData()
        '------------------------------------------------------------------------
        ' 緯度の南北の情報を取得してテキストボックスに設定
        ' 例:「北緯」
        '------------------------------------------------------------------------
        '緯度の北、南
        IDORef = GetGPSDataItem("緯度の南北")
        'セットする前にコントロールに存在するデータか確認しておきます。
        If (IDORef = "北緯") Then
            ComboIDORef.SelectedIndex = 0
        ElseIf IDORef = "南緯" Then
            ComboIDORef.SelectedIndex = 1
        Else
            ' A missing or unknown value falls back to north; IDORef then differs from the combo
            ' text, so IsDirty reports a change and OK writes the file even if the user edits
            ' nothing.
            ComboIDORef.SelectedIndex = 0 '暫定
        End If

        '------------------------------------------------------------------------
        ' 緯度を度分秒に分解してテキストボックスに設定するまで
        ' データ例:
        '   "37.75476°" "37°46.286'" "37°46'17.16''" "37度46分17.16秒"
        '------------------------------------------------------------------------
        Dim strIDO As String = GetGPSDataItem("緯度")

        ' Reset first so a missing or unparsable value shows 0 rather than a previous value.
        IDODeg = 0
        IDOMin = 0
        IDOSec = 0


        '以下の処理は小数点以下の秒を小数点以下3位まで表示する
        If strIDO = String.Empty Then GoTo no_IDO

        ' Only the 度/分/秒 form is split here; a string without 度, such as one written with °, skips
        ' every branch and leaves 0, 0, 0.
        Dim intCount As Integer = strIDO.IndexOf("度")
        Dim tmpInt As Single
        Dim tmpReminder As Single
        Dim tmpDouble As Single
        Dim tmpSecInt1 As Single
        Dim tmpSecInt2 As Single

        If intCount >= 0 Then
            tmpDouble = Val(strIDO.Substring(0, intCount))
            tmpInt = Math.Floor(tmpDouble)
            tmpReminder = tmpDouble - tmpInt

            ' A whole number of degrees means minutes follow: "37度46分17.16秒" gives 37 and leaves
            ' "46分17.16秒" for the next step. A fractional value is decimal degrees and goes to the
            ' Else branch.
            If tmpReminder = 0 Then
                '度まで
                IDODeg = tmpInt
                strIDO = strIDO.Substring(intCount + 1)
                If strIDO <> String.Empty Then
                    intCount = strIDO.IndexOf("分")
                    If intCount >= 0 Then
                        tmpDouble = Val(strIDO.Substring(0, intCount))
                        tmpInt = Math.Floor(tmpDouble)
                        tmpReminder = tmpDouble - tmpInt
                        ' Whole minutes mean seconds follow; fractional minutes such as
                        ' "37度46.286分" give 46 minutes and 0.286 × 60 = 17.16 seconds, rounded to
                        ' three places.
                        If tmpReminder = 0 Then
                            '分まで
                            IDOMin = tmpInt
                            strIDO = strIDO.Substring(intCount + 1)
                            If strIDO <> String.Empty Then
                                intCount = strIDO.IndexOf("秒")

                                If intCount >= 0 Then
                                    '秒
                                    IDOSec = Val(strIDO.Substring(0, intCount))
                                End If
                            End If
                        Else
                            '度分
                            tmpReminder = tmpReminder * 60
                            IDOMin = tmpInt
                            IDOSec = Math.Round(tmpReminder, 3)
                        End If
                    End If
                End If
            Else
                '度分秒
                IDODeg = tmpInt
                ' Decimal degrees such as 37.75476: the fraction 0.75476 × 60 = 45.2856 gives 45
                ' minutes, and 0.2856 × 60 = 17.136 seconds. The work is in Single, so the last
                ' digit can differ slightly.
                tmpReminder = tmpReminder * 60
                tmpDouble = tmpReminder
                tmpInt = Math.Floor(tmpDouble)
                tmpReminder = tmpDouble - tmpInt
                IDOMin = tmpInt
                IDOSec = Math.Round(tmpReminder * 60, 3)
            End If
        End If
no_IDO:
        ' The controls show exactly the parsed fields, so IsDirty sees no difference until the
        ' user edits something.
        txtIDODeg.Text = IDODeg.ToString()
        txtIDOMin.Text = IDOMin.ToString()
        txtIDOSec.Text = IDOSec.ToString()
        ' Moving focus through the seconds boxes and on to later controls triggers their LostFocus
        ' handlers, which rewrite the text with three decimals, for example 17.16 as "17.160",
        ' without changing its value.
        txtIDOSec.Select()

        '------------------------------------------------------------------------
        ' 経度の東西の情報を取得してコンボボックスにセット
        ' 例:「東経」
        '------------------------------------------------------------------------
        KEIDORef = GetGPSDataItem("経度の東西")
        'セットする前にコントロールに存在するデータか確認しておきます。
        If (KEIDORef = "東経") Then
            ComboKEIDORef.SelectedIndex = 0
        ElseIf (KEIDORef = "西経") Then
            ComboKEIDORef.SelectedIndex = 1
        Else
            ComboKEIDORef.SelectedIndex = 0 '暫定
        End If

        '------------------------------------------------------------------------
        ' 経度を度分秒に分解してテキストボックスに設定するまで
        ' データ例:
        '   "138°46' 17.16''" "138°46'17.16''" "138度46分17.16秒"
        '------------------------------------------------------------------------
        Dim strKEIDO As String = GetGPSDataItem("経度")

        KEIDODeg = 0
        KEIDOMIn = 0
        KEIDOSec = 0

        '以下の処理は小数点以下の秒を小数点以下3位まで表示する
        If strKEIDO = String.Empty Then GoTo no_KEIDO

        ' Longitude is split exactly like latitude above and reuses the same temporary variables;
        ' "138度46分17.16秒" gives 138, 46 and 17.16.
        Dim intCount2 As Integer = strKEIDO.IndexOf("度")


        If intCount2 >= 0 Then
            tmpDouble = Val(strKEIDO.Substring(0, intCount2))
            tmpInt = Math.Floor(tmpDouble)
            tmpReminder = tmpDouble - tmpInt
            If tmpReminder = 0 Then
                '度
                KEIDODeg = tmpInt
                strKEIDO = strKEIDO.Substring(intCount2 + 1)
                If strKEIDO <> String.Empty Then
                    intCount2 = strKEIDO.IndexOf("分")
                    If intCount2 >= 0 Then
                        tmpDouble = Val(strKEIDO.Substring(0, intCount2))
                        tmpInt = Math.Floor(tmpDouble)
                        tmpReminder = tmpDouble - tmpInt
                        If tmpReminder = 0 Then
                            '分
                            KEIDOMIn = tmpInt
                            strKEIDO = strKEIDO.Substring(intCount2 + 1)
                            If strKEIDO <> String.Empty Then
                                intCount2 = strKEIDO.IndexOf("秒")
                                If intCount2 >= 0 Then
                                    '秒
                                    KEIDOSec = Val(strKEIDO.Substring(0, intCount2))
                                End If
                            End If
                        Else
                            '度分
                            tmpReminder = tmpReminder * 60
                            KEIDOMIn = tmpInt
                            KEIDOSec = Math.Round(tmpReminder, 3)
                        End If
                    End If
                End If
            Else
                '度分秒
                KEIDODeg = tmpInt
                ' Decimal degrees such as 138.5 give 138 degrees, 30 minutes and 0 seconds.
                tmpReminder = tmpReminder * 60
                tmpDouble = tmpReminder
                tmpInt = Math.Floor(tmpDouble)
                tmpReminder = tmpDouble - tmpInt
                KEIDOMIn = tmpInt
                KEIDOSec = Math.Round(tmpReminder * 60, 3)
            End If
        End If
no_KEIDO:
        txtKEIDODeg.Text = KEIDODeg.ToString()
        txtKEIDOMin.Text = KEIDOMIn.ToString()
        txtKEIDOSec.Text = KEIDOSec.ToString()
        txtKEIDOSec.Select()

        '------------------------------------------------------------------------
        ' 撮影方向の基準の情報を取得してコンボボックスにセット
        ' 例:「真方位」
        '------------------------------------------------------------------------
        ImageDirectionRef = GetGPSDataItem("撮影方向の基準")
        'セットする前にコントロールに存在するデータか確認しておきます。
        If (ImageDirectionRef = "真方位") Then
            ComboImageDirectionRef.SelectedIndex = 0
        ElseIf (ImageDirectionRef = "磁気方位") Then
            ComboImageDirectionRef.SelectedIndex = 1
        Else
            ' Unlike the latitude and longitude fallbacks, a missing reference selects index 1,
            ' magnetic bearing (磁気方位), rather than true bearing (真方位).
            ComboImageDirectionRef.SelectedIndex = 1 '暫定
        End If

        '------------------------------------------------------------------------
        ' 撮影方向の度数データを取得してテキストボックスに設定
        '------------------------------------------------------------------------
        Dim strImageDirection As String = GetGPSDataItem("撮影方向")
        ImageDirection = 0
        If strImageDirection <> String.Empty Then
            '撮影方向は 分子/分母 形式
            '(分子/分母)の形でImageDirectionをセットする
            intCount = strImageDirection.IndexOf("/")
            ' The listed value is read as numerator/denominator followed by 度: "4300/100度" gives
            ' 4300 / 100 = 43. Without a slash the direction stays 0.
            If intCount >= 0 Then
                Dim Vala As Single
                Dim Valb As Single

                Vala = Val(strImageDirection.Substring(0, intCount))
                strImageDirection = strImageDirection.Substring(intCount + 1)
                If strImageDirection <> String.Empty Then
                    intCount = strImageDirection.IndexOf("度")
                    Valb = Val(strImageDirection.Substring(0, intCount))
                    ' Both operands are Single, so a denominator of 0 gives infinity or NaN
                    ' instead of raising an error.
                    ImageDirection = Vala / Valb
                End If
            End If
        End If
        txtImageDirection.Text = ImageDirection.ToString()
        txtImageDirection.Select()

        '------------------------------------------------------------------------
        ' 高度の数量情報を取得してテキストボックスに設定
        '------------------------------------------------------------------------
        Dim strAltitude As String = GetGPSDataItem("高度")
        Altitude = 0
        If strAltitude <> String.Empty Then
            '基準("海抜基準")は除いて数量だけとる
            intCount = strAltitude.IndexOf("(")
            If intCount >= 0 Then
                Altitude = Val(strAltitude.Substring(0, intCount))
            End If
        End If
        txtAltitude.Text = Altitude.ToString()
        ' Focus ends on OK, so pressing Enter confirms the dialog at once.
        btnOK.Select()
    End Sub

    '-----------------------------------------------------------------------------
    'ImageView.ListView1から指定された情報に対応する数量を取得する
    'Paramstr:取得すべき情報の名前
    '-----------------------------------------------------------------------------
    Private Function GetGPSDataItem(strItem As String) As String
        ' Linear search on the first-column text. The first matching row wins and its second
        ' column is returned; a name that is not found returns an empty string, which SetGPSData
        ' treats as no data.
        With ListView1
            Dim intCount As Integer
            For intCount = 0 To .Items.Count - 1 Step 1
                If strItem = .Items.Item(intCount).Text Then
                    GetGPSDataItem = .Items.Item(intCount).SubItems(1).Text
                    Exit Function
                End If
            Next intCount
        End With
        GetGPSDataItem = String.Empty
        Exit Function
    End Function

    ''' <summary>
    ''' Stores the dialog position in shared variables so that Load can reopen it in the same place.
    ''' </summary>
    Private Sub frmGPSAddEx_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DoOpacity(Me)
        cPublicVar.m_frmGPSAddLeft = Me.Left
        cPublicVar.m_frmGPSAddTop = Me.Top
    End Sub

    Private Sub frmGPSAddEx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100.0
        ' Cancel is the default result, so closing the window by any route other than OK or the
        ' delete button reports Cancel.
        m_ReturnDialog = DialogResult.Cancel

        'ダイアログボックスが開くタイミングでコントロールを表示させいている
        '非表示にする
        ControlVisibleChange(False)

        Dim intScreenWidth As Integer = My.Computer.Screen.WorkingArea.Width
        Dim intScreenHeight As Integer = My.Computer.Screen.WorkingArea.Height

        ' Recentres on the owner when the saved position leaves more than half the dialog off the
        ' working area. With width 400 on a 1920-wide area, Left −250 gives −250 + 400 ≤ 200 and
        ' Left 1760 gives ≥ 1720, so both recentre; Left −199 through 1719 is kept. The same test
        ' applies vertically.
        If (((cPublicVar.m_frmGPSAddLeft + Me.Width <= Me.Width / 2) Or _
            (cPublicVar.m_frmGPSAddLeft >= intScreenWidth - Me.Width / 2)) Or _
            ((cPublicVar.m_frmGPSAddTop + Me.Height <= Me.Height / 2)) Or _
            (cPublicVar.m_frmGPSAddTop >= intScreenHeight - Me.Height / 2)) _
            Then
            ' Centres over the owner form. Owner is also read below to choose the data source, so
            ' the dialog must be shown with an owner.
            cPublicVar.m_frmGPSAddLeft = Owner.Left + (Owner.Width - Me.Width) / 2
            cPublicVar.m_frmGPSAddTop = Owner.Top + (Owner.Height - Me.Height) / 2
        End If
        Me.Location = New Point(cPublicVar.m_frmGPSAddLeft, cPublicVar.m_frmGPSAddTop)

        With Me.FGrid

            With .Columns
                .Item(0).HeaderText = "項目名"
                .Item(1).HeaderText = "情報"
            End With
            .ColumnHeadersHeight = 40
            .RowHeadersVisible = False    '各行の先頭項目非表示

            '各列の幅
            .Columns(0).Width = 100
            ' Column 1 takes the grid width left after column 0, less 2 pixels; ControlSeting
            ' sizes the overlay controls from this width.
            .Columns(1).Width = .Width - .Columns(0).Width - 2

            '1行複数選択は不可.
            .MultiSelect = False
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True   'WordWrap

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .EnableHeadersVisualStyles = False

            '現在情報をクリア
            .Rows.Clear()

            '制限処理
            .AllowUserToAddRows = False      'ユーザーの行追加不可
            .AllowUserToDeleteRows = False   'ユーザーの行削除不可
            .AllowUserToOrderColumns = False '列の入れ替え不可
            .AllowUserToResizeRows = False   '行の高さをユーザーに変更されない
            .AllowUserToResizeColumns = False '列幅をユーザーに変更されない
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing     '各列をユーザーがドラッグしても高さは変わらない
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing     '先頭の幅変えない

            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Nine equal rows fill the space under the header: a 400-pixel grid gives (400 − 40) /
            ' 9 = 40. The Height assignment at the end then sets the grid to exactly header plus
            ' rows, so rounding leaves no gap.
            .RowTemplate.Height = (.Height - .ColumnHeadersHeight) / 9
            .ScrollBars = System.Windows.Forms.ScrollBars.None  'スクロールバー非表示
            ' The row order fixes which cells ControlSeting covers: rows 1 to 6 and row 8 get edit
            ' controls, while rows 0 and 7 only show fixed text.
            .RowCount = 9

            .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

            .Item(0, 0).Value = "GPSタグのバージョン"
            .Item(0, 1).Value = "緯度の南北"
            .Item(0, 2).Value = "緯度"
            .Item(0, 3).Value = "経度の東西"
            .Item(0, 4).Value = "経度"
            .Item(0, 5).Value = "撮影方向の基準"
            .Item(0, 6).Value = "撮影方向(度)"
            .Item(0, 7).Value = "高度の基準"
            .Item(0, 8).Value = "高度(m)"

            .Item(1, 0).Value = "2.2.0.0"
            .Item(1, 7).Value = "海抜基準"
            .Height = .ColumnHeadersHeight + (.RowTemplate.Height * .RowCount)
        End With

        Dim strFileName As String = String.Empty
        ' The owner form decides where the path and the name/value list come from: the thumbnail's
        ' file under mstrPath, or ImageView's current file. Both branches clear
        ' emLastModifiedTime.
        If Me.Owner.Name = "frmExifShow" Then
            emstrFilePath = mstrPath & strMyFile(frmExifShow.ThumbNailArcIndex + 1)
            emLastModifiedTime = Nothing
            strFileName = Path.GetFileName(emstrFilePath)
            ListView1 = frmExifShow.ListView1
        ElseIf Me.Owner.Name = "ImageView" Then
            emstrFilePath = ImageView.GetstrFilePath()
            strFileName = Path.GetFileName(emstrFilePath)
            ListView1 = ImageView.ListView1
            emLastModifiedTime = Nothing
        End If

        ' Calling Close inside Load does not stop this method, so the title is still set before
        ' the form goes away.
        If My.Computer.FileSystem.FileExists(emstrFilePath) = False Then
            MessageBox.Show("写真ファイルが存在しません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End If
        Me.Text = "GPS情報欄の追加/編集・・・" & strFileName
    End Sub

    '-----------------------------------------------------------------------------
    'コントロールの項目、幅、位置をセットする.
    '-----------------------------------------------------------------------------
    Private Sub ControlSeting()

        ' The item order is shared with SetGPSData, AddGPSData and the paste handlers: index 0 is
        ' north, east or true, and index 1 is south, west or magnetic. The items must exist before
        ' SetGPSData sets SelectedIndex, which is why Shown calls this method first.
        With Me.ComboIDORef
            .Items.Clear()
            .Items.Add("北緯")
            .Items.Add("南緯")
            ' Owner drawing sends item painting to the DrawItem handlers, which centre the text.
            .DrawMode = DrawMode.OwnerDrawFixed
        End With

        With Me.ComboKEIDORef
            .Items.Clear()
            .Items.Add("東経")
            .Items.Add("西経")
            .DrawMode = DrawMode.OwnerDrawFixed
        End With

        With Me.ComboImageDirectionRef
            .Items.Clear()
            .Items.Add("真方位")
            .Items.Add("磁気方位")
            .DrawMode = DrawMode.OwnerDrawFixed
        End With

        Dim plongWidth As Integer
        Dim plngDegMinSecWidth As Integer
        ' Each degree, minute or second label takes its own width plus one gap on each side.
        Dim plngLabelWidth As Integer = Me.lblIDODeg.Width + (SPACEINCELL * 2)

        With Me.FGrid
            'コントロール幅を算出
            plongWidth = (.Columns(1).Width) - (SPACEINCELL * 2) - plngLabelWidth
            ' Column width 300, label 20 and SPACEINCELL 4 give a label slot of 28, a full width
            ' of 300 − 8 − 28 = 264, and three boxes of (264 − 56) / 3 ≈ 69 pixels. The three
            ' boxes, three labels and their gaps then end at about 291, inside the cell.
            plngDegMinSecWidth = (plongWidth - plngLabelWidth * 2) / 3

            Me.ComboIDORef.Width = plongWidth
            Me.ComboKEIDORef.Width = plongWidth
            Me.ComboImageDirectionRef.Width = plongWidth
            Me.txtIDODeg.Width = plngDegMinSecWidth
            Me.txtIDOMin.Width = plngDegMinSecWidth
            Me.txtIDOSec.Width = plngDegMinSecWidth
            Me.txtKEIDODeg.Width = plngDegMinSecWidth
            Me.txtKEIDOMin.Width = plngDegMinSecWidth
            Me.txtKEIDOSec.Width = plngDegMinSecWidth
            Me.txtImageDirection.Width = plongWidth
            Me.txtAltitude.Width = plongWidth

            '各コントロールの座標をセット

            '緯度の北南
            Dim cellRect As Rectangle
            ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top are
            ' added to place each control over its cell in the grid's parent, centred vertically
            ' in the row.
            cellRect = .GetCellDisplayRectangle(1, 1, False)

            Me.ComboIDORef.Left = .Left + cellRect.Left + SPACEINCELL
            Me.ComboIDORef.Top = .Top + cellRect.Top + ((cellRect.Height - Me.ComboIDORef.Height) / 2)

            '緯度の度分秒
            cellRect = .GetCellDisplayRectangle(1, 2, False)

            Me.txtIDODeg.Left = .Left + cellRect.Left + SPACEINCELL
            Me.txtIDODeg.Top = .Top + cellRect.Top + ((cellRect.Height - Me.txtIDODeg.Height) / 2)
            ' Each label sits one gap to the right of its box, and the next box one gap to the
            ' right of that label; labels are centred on the box height.
            Me.lblIDODeg.Left = Me.txtIDODeg.Left + Me.txtIDODeg.Width + SPACEINCELL
            Me.lblIDODeg.Top = Me.txtIDODeg.Top + ((Me.txtIDODeg.Height - Me.lblIDODeg.Height) / 2)
            Me.txtIDOMin.Left = Me.lblIDODeg.Left + Me.lblIDODeg.Width + SPACEINCELL
            Me.txtIDOMin.Top = Me.txtIDODeg.Top
            Me.lblIDOMin.Left = Me.txtIDOMin.Left + Me.txtIDOMin.Width + SPACEINCELL
            Me.lblIDOMin.Top = Me.lblIDODeg.Top
            Me.txtIDOSec.Left = Me.lblIDOMin.Left + Me.lblIDOMin.Width + SPACEINCELL
            Me.txtIDOSec.Top = Me.txtIDOMin.Top
            Me.lblIDOSec.Left = Me.txtIDOSec.Left + Me.txtIDOSec.Width + SPACEINCELL
            Me.lblIDOSec.Top = Me.lblIDOMin.Top

            '経度の東西
            cellRect = .GetCellDisplayRectangle(1, 3, False)

            Me.ComboKEIDORef.Left = .Left + cellRect.Left + SPACEINCELL
            Me.ComboKEIDORef.Top = .Top + cellRect.Top + ((cellRect.Height - Me.ComboKEIDORef.Height) / 2)

            '経度の度分秒
            cellRect = .GetCellDisplayRectangle(1, 4, False)

            Me.txtKEIDODeg.Left = .Left + cellRect.Left + SPACEINCELL
            Me.txtKEIDODeg.Top = .Top + cellRect.Top + ((cellRect.Height - Me.txtKEIDODeg.Height) / 2)
            Me.lblKEIDODeg.Left = Me.txtKEIDODeg.Left + Me.txtKEIDODeg.Width + SPACEINCELL
            Me.lblKEIDODeg.Top = Me.txtKEIDODeg.Top + ((Me.txtKEIDODeg.Height - Me.lblKEIDODeg.Height) / 2)
            Me.txtKEIDOMin.Left = Me.lblKEIDODeg.Left + Me.lblKEIDODeg.Width + SPACEINCELL
            Me.txtKEIDOMin.Top = Me.txtKEIDODeg.Top
            Me.lblKEIDOMin.Left = Me.txtKEIDOMin.Left + Me.txtKEIDOMin.Width + SPACEINCELL
            Me.lblKEIDOMin.Top = Me.lblKEIDODeg.Top
            Me.txtKEIDOSec.Left = Me.lblKEIDOMin.Left + Me.lblKEIDOMin.Width + SPACEINCELL
            Me.txtKEIDOSec.Top = Me.txtKEIDOMin.Top
            Me.lblKEIDOSec.Left = Me.txtKEIDOSec.Left + Me.txtKEIDOSec.Width + SPACEINCELL
            Me.lblKEIDOSec.Top = Me.lblKEIDOMin.Top

            '撮影方位の基準
            cellRect = .GetCellDisplayRectangle(1, 5, False)

            Me.ComboImageDirectionRef.Left = .Left + cellRect.Left + SPACEINCELL
            Me.ComboImageDirectionRef.Top = .Top + cellRect.Top + ((cellRect.Height - Me.ComboImageDirectionRef.Height) / 2)

            '撮影方向
            cellRect = .GetCellDisplayRectangle(1, 6, False)

            Me.txtImageDirection.Left = .Left + cellRect.Left + SPACEINCELL
            Me.txtImageDirection.Top = .Top + cellRect.Top + ((cellRect.Height - Me.txtImageDirection.Height) / 2)

            '高度
            cellRect = .GetCellDisplayRectangle(1, 8, False)

            Me.txtAltitude.Left = .Left + cellRect.Left + SPACEINCELL
            Me.txtAltitude.Top = .Top + cellRect.Top + ((cellRect.Height - Me.txtAltitude.Height) / 2)
            ' The controls are shown only after they have been moved onto their cells.
            ControlVisibleChange(True)
        End With
    End Sub

    '-----------------------------------------------------------------------------
    'すべてのコントロールの表示、非表示を一括して行う.該当フォームで変更している.
    '-----------------------------------------------------------------------------
    Private Sub ControlVisibleChange(ByVal blnWk As Boolean)
        '緯度(北/南)
        Me.ComboIDORef.Visible = blnWk
        ' Refresh repaints each control immediately rather than waiting for the message loop, so
        ' hiding during Load and showing during Shown take effect at once.
        Me.ComboIDORef.Refresh()

        '緯度の度分秒+ラベル
        Me.txtIDODeg.Visible = blnWk
        Me.txtIDODeg.Refresh()
        Me.lblIDODeg.Visible = blnWk
        Me.lblIDODeg.Refresh()
        Me.txtIDOMin.Visible = blnWk
        Me.txtIDOMin.Refresh()
        Me.lblIDOMin.Visible = blnWk
        Me.lblIDOMin.Refresh()
        Me.txtIDOSec.Visible = blnWk
        Me.txtIDOSec.Refresh()
        Me.lblIDOSec.Visible = blnWk
        Me.lblIDOSec.Refresh()


        '経度(東/西)
        Me.ComboKEIDORef.Visible = blnWk
        Me.ComboKEIDORef.Refresh()

        '経度の度分秒+ラベル
        Me.txtKEIDODeg.Visible = blnWk
        Me.txtKEIDODeg.Refresh()
        Me.lblKEIDODeg.Visible = blnWk
        Me.lblKEIDODeg.Refresh()
        Me.txtKEIDOMin.Visible = blnWk
        Me.txtKEIDOMin.Refresh()
        Me.lblKEIDOMin.Visible = blnWk
        Me.lblKEIDOMin.Refresh()
        Me.txtKEIDOSec.Visible = blnWk
        Me.txtKEIDOSec.Refresh()
        Me.lblKEIDOSec.Visible = blnWk
        Me.lblKEIDOSec.Refresh()

        '撮影方向の基準(真方位/磁気方位)
        Me.ComboImageDirectionRef.Visible = blnWk
        Me.ComboImageDirectionRef.Refresh()

        '撮影方向
        Me.txtImageDirection.Visible = blnWk
        Me.txtImageDirection.Refresh()

        '高度
        Me.txtAltitude.Visible = blnWk
        Me.txtAltitude.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    'ComboBox上の情報を中央に表示させるため
    'DrawMode=DrawMode.OwnerDrawFixedに設定後、"DrawItem"イベントで
    'ComboBoxに表示するアイテムのをセンタリングしている.
    '-----------------------------------------------------------------------------
    Private Sub ComboIDORef_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboIDORef.DrawItem
        DrawCentering(sender, e)
    End Sub

    Private Sub ComboKEIDORef_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboKEIDORef.DrawItem
        DrawCentering(sender, e)
    End Sub

    Private Sub ComboImageDirectionRef_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboImageDirectionRef.DrawItem
        DrawCentering(sender, e)
    End Sub

    ''' <summary>
    ''' Draws one combo item with its text centred horizontally at left + (width − text width) / 2;
    ''' bounds 100 wide and text 30 wide start the text at 35. Index −1 means there is no item to
    ''' draw, so nothing is painted.
    ''' </summary>
    Private Sub DrawCentering(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        With CType(sender, ComboBox)
            If e.Index = -1 Then
                'エントリーが選択されていない場合
                Exit Sub
            Else
                e.DrawBackground()    '高速化のためSub DrawItemを外れた方が良い
                e.DrawFocusRectangle()
                e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                Dim bounds As Rectangle = e.Bounds
                Dim str As String = .Items(e.Index).ToString
                Dim textSize As SizeF = e.Graphics.MeasureString(str, e.Font)
                Using textBrush As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(str, e.Font, textBrush, _
                                            bounds.Left + ((bounds.Width - textSize.Width) / 2), _
                                           bounds.Top)
                End Using
            End If
        End With
    End Sub

    '-----------------------------------------------------------------------------
    'フォームを表示する場合のコントロールの追加/設定は
    'Sub Form_Loadではなく、Sub Form_Shownで行わなければならない.
    'OSのかなり下層で管理されている動作かつキチンと管理されていない動作なので、
    'この関係の設定はOSの性能に大きく左右されるので注意が必要な動作CLASS.
    '-----------------------------------------------------------------------------
    Private Sub frmGPSAdd_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Layout runs here so the grid's cell rectangles are final. ControlSeting must also come
        ' before SetGPSData, because it adds the combo items that SetGPSData selects.
        Me.Refresh()
        ControlSeting()
        SetGPSData()
    End Sub

    '-----------------------------------------------------------------------------
    'すべて表示しているセルに罫線を非表示
    '-----------------------------------------------------------------------------
    Private Sub DataGridView1_RowPrePaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles FGrid.RowPrePaint
        ' Removing the Border flag from every row's paint parts hides the cell grid lines.
        e.PaintParts = e.PaintParts And Not (DataGridViewPaintParts.Border)
    End Sub

    ''' <summary>
    ''' Accepts 0 ≤ value &lt; LimitVal. Val reads only the leading number, so "12abc" counts as 12,
    ''' and text with no leading number counts as 0 and passes.
    ''' </summary>
    Private Function IsDataValid(ByVal strData As String, LimitVal As Single) As Boolean
        If Val(strData) >= 0 And Val(strData) < LimitVal Then
            IsDataValid = True
        Else
            IsDataValid = False
        End If
    End Function

    ''' <summary>
    ''' Checks run in screen order and stop at the first failure with a single message. The result
    ''' is True only when every combo has a selection, no box is empty, and latitude degrees &lt;
    ''' 90, longitude degrees &lt; 180, minutes and seconds &lt; 60, direction &lt; 360 and altitude
    ''' &lt; 10E+07 (100,000,000).
    ''' </summary>
    Private Function CheckValidData() As Boolean
        If ComboIDORef.SelectedIndex = -1 Then
            MessageBox.Show("緯度の南北が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If ComboKEIDORef.SelectedIndex = -1 Then
            MessageBox.Show("経度の東西が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If ComboImageDirectionRef.SelectedIndex = -1 Then
            MessageBox.Show("撮影方向の基準が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If

        If txtIDODeg.Text = String.Empty Or txtIDOMin.Text = String.Empty Or txtIDOSec.Text = String.Empty Then
            MessageBox.Show("緯度が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If IsDataValid(txtIDODeg.Text, 90) = False Or IsDataValid(txtIDOMin.Text, 60) = False Or IsDataValid(txtIDOSec.Text, 60) = False Then
            MessageBox.Show("緯度の設定値に誤りがあります。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If

        If txtKEIDODeg.Text = String.Empty Or txtKEIDOMin.Text = String.Empty Or txtKEIDOSec.Text = String.Empty Then
            MessageBox.Show("経度が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If IsDataValid(txtKEIDODeg.Text, 180) = False Or IsDataValid(txtKEIDOMin.Text, 60) = False Or IsDataValid(txtKEIDOSec.Text, 60) = False Then
            MessageBox.Show("経度の設定値に誤りがあります。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If txtImageDirection.Text = String.Empty Then
            MessageBox.Show("撮影方向が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If IsDataValid(txtImageDirection.Text, 360) = False Then
            MessageBox.Show("撮影方向の設定値に誤りがあります。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If txtAltitude.Text = String.Empty Then
            MessageBox.Show("高度が設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        If IsDataValid(txtAltitude.Text, 10E+07) = False Then
            MessageBox.Show("高度の設定値に誤りがあります。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            CheckValidData = False
            Exit Function
        End If
        CheckValidData = True
    End Function

    '========================================================================
    'フォームデータに変化があったか確認する
    '========================================================================
    Private Function IsDirty() As Boolean
        '緯度の北南
        If ComboIDORef.Text <> IDORef Then
            ' Returns True at the first difference. References are compared as text and numbers as
            ' parsed values, so reformatting such as "17.16" to "17.160" does not count as a
            ' change.
            IsDirty = True
            Exit Function
        End If
        '経度の東西
        If ComboKEIDORef.Text <> KEIDORef Then
            IsDirty = True
            Exit Function
        End If
        '緯度の度
        If Val(txtIDODeg.Text) <> IDODeg Then
            IsDirty = True
            Exit Function
        End If
        '緯度の分
        If Val(txtIDOMin.Text) <> IDOMin Then
            IsDirty = True
            Exit Function
        End If
        '緯度の秒
        If CSng(Val(txtIDOSec.Text)) <> IDOSec Then
            IsDirty = True
            Exit Function
        End If
        '経度の度
        If Val(txtKEIDODeg.Text) <> KEIDODeg Then
            IsDirty = True
            Exit Function
        End If
        '経度の分
        If Val(txtKEIDOMin.Text) <> KEIDOMIn Then
            IsDirty = True
            Exit Function
        End If
        '経度の秒
        If CSng(Val(txtKEIDOSec.Text)) <> KEIDOSec Then
            IsDirty = True
            Exit Function
        End If
        '撮影方向の基準
        If ComboImageDirectionRef.Text <> ImageDirectionRef Then
            IsDirty = True
            Exit Function
        End If
        '撮影方向
        If CSng(Val(txtImageDirection.Text)) <> ImageDirection Then
            IsDirty = True
            Exit Function
        End If
        '高度
        If CSng(Val(txtAltitude.Text)) <> Altitude Then
            IsDirty = True
            Exit Function
        End If
        IsDirty = False
    End Function

    '========================================================================
    'OKボタン
    '========================================================================
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Invalid input keeps the dialog open. OK is reported even when nothing changed and
        ' nothing was written, and a failed write turns the result into Cancel.
        If CheckValidData() = False Then Exit Sub
        DoOpacity(Me)
        m_ReturnDialog = DialogResult.OK
        If IsDirty() = True Then
            If AddGPSData() = False Then
                m_ReturnDialog = DialogResult.Cancel
            End If
        End If
        Me.Close()
    End Sub

    '========================================================================
    'キャンセルボタン
    '========================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DoOpacity(Me)
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Returns one property item from one of two bitmaps. When GetUbound(targetpils) is at least 0
    ''' and targetpils contains idx, the item comes from bmp at the position of the value 1 in
    ''' targetpils; otherwise it comes from OrgBMP at the position of 1 in pils. The incoming idx
    ''' only selects the branch and is then overwritten.
    ''' </summary>
    Private Function GetPropertyItem(ByVal pils() As Integer, ByVal targetpils() As Integer, ByVal OrgBMP As System.Drawing.Bitmap, ByVal bmp As System.Drawing.Bitmap, ByVal idx As Integer) As System.Drawing.Imaging.PropertyItem
        If GetUbound(targetpils) >= 0 Then
            If Not targetpils.Contains(idx) Then
                idx = Array.IndexOf(pils, 1)
                GetPropertyItem = OrgBMP.PropertyItems(idx)
            Else
                idx = Array.IndexOf(targetpils, 1)
                GetPropertyItem = bmp.PropertyItems(idx)
            End If
        Else
            idx = Array.IndexOf(pils, 1)
            GetPropertyItem = OrgBMP.PropertyItems(idx)
        End If
    End Function


    '========================================================================
    '写真ファイルのExifにGPS情報を書き込む.
    'この時点で全ての入力値のチェックは終了している
    '値の数字入力、数字範囲もチェック済である.
    '========================================================================
    Private Function AddGPSData() As Boolean
        ' Starts as the photo path and is reset to emstrFilePath after a substitute file has been
        ' used by the Shift JIS step below.
        Dim strShiftJIFFriendlyFilePath As String = emstrFilePath

        Dim qGPSData As cGPS.GPSDATA
        'バージョン
        qGPSData.version1 = 2
        qGPSData.version2 = 2
        qGPSData.version3 = 0
        qGPSData.version4 = 0

        '緯度の北南:Ascii code
        If ComboIDORef.SelectedIndex = 0 Then
            qGPSData.piLatRef = &H4E 'N
        Else
            qGPSData.piLatRef = &H53 'S
        End If
        '経度の東西:Ascii code
        If ComboKEIDORef.SelectedIndex = 0 Then
            qGPSData.piLonRef = &H45 'E
        Else
            qGPSData.piLonRef = &H57 'W
        End If

        '緯度の度
        qGPSData.LatDegnum = Val(txtIDODeg.Text)         '69
        qGPSData.LatDegdenom = 1         '1

        '緯度の分
        qGPSData.LatMinnum = Val(txtIDOMin.Text)          '54
        qGPSData.LatMindenom = 1          '1

        '緯度の秒:小数点第3位未満の端数は丸める.
        qGPSData.LatSecnum = CInt(CDbl(Val(txtIDOSec.Text)) * 1000) '43290
        qGPSData.LatSecdenom = 1000         '1000

        '経度の度
        qGPSData.LonDegnum = Val(txtKEIDODeg.Text)         '137
        qGPSData.LonDegdenom = 1         '1

        '経度の分
        qGPSData.LonMinnum = Val(txtKEIDOMin.Text)         '18
        qGPSData.LonMindenom = 1         '1

        '経度の秒:小数点第3位未満の端数は丸める.
        qGPSData.LonSecnum = CInt(CDbl(Val(txtKEIDOSec.Text)) * 1000) '63250
        qGPSData.LonSecdenom = 1000         '1000

        '撮影方向の基準: Ascii code
        If ComboImageDirectionRef.SelectedIndex = 0 Then
            qGPSData.piImageDirectionRef = &H54 'T
        Else
            qGPSData.piImageDirectionRef = &H4D 'M
        End If
        '撮影方向: 数量(分子) 小数点第2位までに丸める.
        qGPSData.ImageDirectionnum = CInt(Math.Round(Val(txtImageDirection.Text), 2) * 100) '4300
        qGPSData.ImageDirectiondenom = 100      '100

        '高度の数量
        qGPSData.Altitudenum = Val(txtAltitude.Text)       '86 海抜基準で記録されます。
        qGPSData.Altitudedenom = 1         '1

        '---- ここからEXIF情報の更新 ----
        'ファイル名にShift JISに存在しない文字列が含まれていたら、
        'フォルダをコピーしてそのフォルダで処理する
        Dim blnShiftJISNameWasUsed As Boolean = False
        ' OrElse calls MakeShiftJisNameFile only when CheckShiftJIS rejects the path. If both
        ' fail, Exit Function returns the Boolean default False and nothing is written.
        If Not (cCheckShiftJIF.CheckShiftJIS(strShiftJIFFriendlyFilePath) OrElse cGPS.MakeShiftJisNameFile(strShiftJIFFriendlyFilePath, blnShiftJISNameWasUsed)) Then
            Exit Function
        End If

        'C++では初期化ののちにデータを取得しないとExifフォーマットが崩れて正しく表示されなくなる。(しかし、画像は表示可能)
        Dim sExt As String = System.IO.Path.GetExtension(strShiftJIFFriendlyFilePath)
        Dim tmpBaseFile As String = System.IO.Path.GetFileNameWithoutExtension(strShiftJIFFriendlyFilePath)
        Dim strFolderPath As String = GetParentFolderPath(strShiftJIFFriendlyFilePath)
        If Not (strFolderPath.Substring(strFolderPath.Length - 1, 1) = strPathSeparatorChar) Then
            strFolderPath += strPathSeparatorChar
        End If
        ' The output goes to a new file beside the input: "<name>のコピー<ext>", or, if that exists,
        ' "<name>のコピー1<ext>", "のコピー2" and so on until a free name is found. For example photo.jpg
        ' becomes photoのコピー.jpg.
        Dim newfn As String = strFolderPath & tmpBaseFile & "のコピー" & sExt
        Dim i As Integer = 1
        If My.Computer.FileSystem.FileExists(newfn) Then
            Do
                newfn = strFolderPath & tmpBaseFile & "のコピー" + i.ToString + sExt
                i = i + 1
            Loop While My.Computer.FileSystem.FileExists(newfn)
        End If

        ' SetExifBuffer and DeleteExifBuffer surround AddExifGPS; the buffer is released on both
        ' the exception path and the normal path before anything else happens.
        SetExifBuffer()
        Dim ret As Integer
        Try
            ' AddExifGPS reads the photo and writes the result to newfn; a return of 1 is treated
            ' as success and any other value as failure.
            ret = AddExifGPS(strShiftJIFFriendlyFilePath, newfn, qGPSData)

        Catch ex As Exception
            DeleteExifBuffer()
            Return False

        End Try
        DeleteExifBuffer()

        ' The substitute file is removed and the path reset, so the delete and rename below act on
        ' the original photo.
        If blnShiftJISNameWasUsed Then
            cGPS.DeleteFileSafely(strShiftJIFFriendlyFilePath)
            strShiftJIFFriendlyFilePath = emstrFilePath
        End If

        ' On failure the original photo is not deleted.
        If ret <> 1 Then
            MessageBox.Show("写真のExif情報の書き換えができません。写真を参照しているソフトがあれば閉じたうえで再試行して下さい。", "Mapget", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        '結果ファイルのコピー
        If ret = 1 Then
            '元ファイルの削除
            If cPublicVar.SafelyFileDelete(strShiftJIFFriendlyFilePath) Then
                '拡張子を取り出して
                tmpBaseFile = System.IO.Path.GetFileNameWithoutExtension(strShiftJIFFriendlyFilePath)
                '結果ファイル名の変更
                If cPublicVar.SafelyFileReName(newfn, tmpBaseFile + sExt, True) Then
                    ' After the rename the photo path again names the updated file. Its write time
                    ' is restored only when emLastModifiedTime holds a real time rather than the
                    ' Date default.
                    If emLastModifiedTime <> Nothing Then
                        File.SetLastWriteTime(strShiftJIFFriendlyFilePath, emLastModifiedTime) '最終更新時刻設定
                    End If
                End If
            Else
                ' Deleting the original failed, so no rename is attempted.
                MessageBox.Show("Exif情報の書き換えに失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False

            End If
        End If
        Return True

    End Function

    '-------------------------------------------------------------------------
    'VB.NETでGPS情報を書き込む
    '-------------------------------------------------------------------------
    Private Sub AddGPSDataByVBNET(ByVal strFilePath As String, ByVal LastModifiedTime As Date) '----------------->未使用
        ' Rebuilds the photo in memory with GDI+. Image.FromFile keeps the file open, so the
        ' pixels and property items are copied to a new Bitmap and the original is disposed before
        ' the same path is saved over.
        Dim target As Bitmap
        target = Image.FromFile(strFilePath)

        'Create an off screen bitmap and draw into it.
        Dim bmp As New Bitmap(target)

        Dim i As Integer = 0
        For i = 0 To target.PropertyItems.Length - 1
            Dim dItem As PropertyItem = target.PropertyItems(i)
            bmp.SetPropertyItem(dItem)
        Next
        target.Dispose()
        target = Nothing

        target = bmp

        ' A bitmap from the project resources supplies ready-made GPS property items, whose values
        ' are overwritten below and attached to the copy. pils holds the tag IDs that the later
        ' SetPropertyItem calls label as version, latitude and longitude with their references,
        ' altitude reference and altitude, and direction reference and direction.
        Dim OrgBMP As Bitmap = My.Resources.OrgJPG
        Dim pils() As Integer = {0, 1, 2, 3, 4, 5, 6, 16, 17}
        Dim targetpils() As Integer
        '-----------------------------------------------------------------------------
        Dim orgpils() As PropertyItem = OrgBMP.PropertyItems
        Dim j As Integer

        '-----------------------------------------------------------------------------
        targetpils = OrgBMP.PropertyIdList
        Dim pil0 As PropertyItem = Nothing
        Dim pil1 As PropertyItem = Nothing
        Dim pil3 As PropertyItem = Nothing
        Dim pil2 As PropertyItem = Nothing
        Dim pil4 As PropertyItem = Nothing
        Dim pil16 As PropertyItem = Nothing
        Dim pil17 As PropertyItem = Nothing
        Dim pil5 As PropertyItem = Nothing
        Dim pil6 As PropertyItem = Nothing
        Dim idx As Integer = Nothing
        Dim pilDummy As PropertyItem = Nothing

        ' For each j, idx is the position of j in the resource's id list, and the item at that
        ' position is attached when pils contains that position.
        For j = 0 To 26
            idx = Array.IndexOf(targetpils, j)
            If pils.Contains(idx) Then
                pilDummy = OrgBMP.PropertyItems(idx)
                target.SetPropertyItem(pilDummy)
            End If
        Next

        ' Each item is found by the position of its tag ID in the resource's id list.
        idx = Array.IndexOf(targetpils, 0)
        pil0 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 1)
        pil1 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 3)
        pil3 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 2)
        pil2 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 4)
        pil4 = OrgBMP.PropertyItems(idx)

        If ComboIDORef.SelectedIndex = 0 Then
            pil1.Value(0) = &H4E 'N
        Else
            pil1.Value(0) = &H53 'S
        End If
        If ComboKEIDORef.SelectedIndex = 0 Then
            pil3.Value(0) = &H45 'E
        Else
            pil3.Value(0) = &H57 'W
        End If

        '度 36deg +( 2.4'/60' + 0deg" / 3600')= 36 + 2 / 25 = 36 + .08

        Dim a() As Byte = BitConverter.GetBytes(CInt(Val(txtIDODeg.Text)))
        pil2.Value(0) = a(0)    '36
        pil2.Value(1) = a(1)    '
        pil2.Value(2) = a(2)    '
        pil2.Value(3) = a(3)    '
        pil2.Value(4) = 1       '11
        pil2.Value(5) = 0
        pil2.Value(6) = 0
        pil2.Value(7) = 0
        '分
        a = BitConverter.GetBytes(CInt(Val(txtIDOMin.Text)))
        pil2.Value(8) = a(0)   '2
        pil2.Value(9) = a(1)
        pil2.Value(10) = a(2)
        pil2.Value(11) = a(3)
        pil2.Value(12) = 1      '11
        pil2.Value(13) = 0
        pil2.Value(14) = 0
        pil2.Value(15) = 0
        '秒
        a = BitConverter.GetBytes(CInt(CSng(Math.Round(Val(txtIDOSec.Text), 3)) * 1000))
        pil2.Value(16) = (a(0))   '0
        pil2.Value(17) = (a(1))
        pil2.Value(18) = (a(2))
        pil2.Value(19) = (a(3))
        a = BitConverter.GetBytes(1000)
        pil2.Value(20) = (a(0))   '0
        pil2.Value(21) = (a(1))
        pil2.Value(22) = (a(2))
        pil2.Value(23) = (a(3))

        '度 36deg +( 2.4'/60' + 0deg" / 3600')= 36 + 2 / 25 = 36 + .08
        a = BitConverter.GetBytes(CInt(Val(txtKEIDODeg.Text)))
        pil4.Value(0) = a(0)  '36
        pil4.Value(1) = a(1)  '
        pil4.Value(2) = a(2)  '
        pil4.Value(3) = a(3)  '
        pil4.Value(4) = 1      '11
        pil4.Value(5) = 0
        pil4.Value(6) = 0
        pil4.Value(7) = 0

        '分
        a = BitConverter.GetBytes(CInt(txtKEIDOMin.Text))
        pil4.Value(8) = a(0)  '2
        pil4.Value(9) = a(1)
        pil4.Value(10) = a(2)
        pil4.Value(11) = a(3)
        pil4.Value(12) = 1      '11
        pil4.Value(13) = 0
        pil4.Value(14) = 0
        pil4.Value(15) = 0
        '秒
        a = BitConverter.GetBytes(CInt(CSng(Math.Round(Val(txtKEIDOSec.Text), 3)) * 1000))
        pil4.Value(16) = (a(0))   '0
        pil4.Value(17) = (a(1))
        pil4.Value(18) = (a(2))
        pil4.Value(19) = (a(3))
        a = BitConverter.GetBytes(1000)
        pil4.Value(20) = (a(0))   '0
        pil4.Value(21) = (a(1))
        pil4.Value(22) = (a(2))
        pil4.Value(23) = (a(3))

        idx = Array.IndexOf(targetpils, 16)
        pil16 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 17)
        pil17 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 5)
        pil5 = OrgBMP.PropertyItems(idx)
        idx = Array.IndexOf(targetpils, 6)
        pil6 = OrgBMP.PropertyItems(idx)

        If ComboImageDirectionRef.SelectedIndex = 0 Then
            pil16.Value(0) = &H54 'T
        Else
            pil16.Value(0) = &H4D 'M
        End If

        ' Direction is stored in hundredths over 100: 43.00 becomes 4300/100.
        a = BitConverter.GetBytes(CInt(CSng(Math.Round(Val(txtImageDirection.Text), 2)) * 100))
        pil17.Value(0) = (a(0))
        pil17.Value(1) = (a(1))
        pil17.Value(2) = (a(2))
        pil17.Value(3) = (a(3))

        a = BitConverter.GetBytes(100)
        pil17.Value(4) = (a(0))
        pil17.Value(5) = (a(1))
        pil17.Value(6) = (a(2))
        pil17.Value(7) = (a(3))
        '高さ/地面  101/1 海抜基準なので整数表示となる
        a = BitConverter.GetBytes(CInt(Val(txtAltitude.Text)))
        pil6.Value(0) = (a(0))
        pil6.Value(1) = (a(1))
        pil6.Value(2) = (a(2))
        pil6.Value(3) = (a(3))
        pil6.Value(4) = 1       '1
        pil6.Value(5) = 0
        pil6.Value(6) = 0
        pil6.Value(7) = 0

        'add new PropertyItem
        target.SetPropertyItem(pil0)    'GPSタグのバージョン
        target.SetPropertyItem(pil1)    '北緯［N］
        target.SetPropertyItem(pil3)    '東経［E］
        target.SetPropertyItem(pil2)    '37度51分26.55秒　37.859042°
        target.SetPropertyItem(pil4)    '138度51分26.55秒　138.859042°
        target.SetPropertyItem(pil5)    '高度の基準
        target.SetPropertyItem(pil6)    '高度
        target.SetPropertyItem(pil16)   '撮影方向<-------撮影方向の基準
        target.SetPropertyItem(pil17)   '撮影方向<-------撮影方向の数量

        ' The JPEG quality reported by JPGInfo is used when the call returns 0; otherwise 90 is
        ' used.
        Dim quality As Integer = 90
        'jpegの場合は品質取得
        Dim info As PictureInfo
        If JPGInfo(strFilePath, 0, 0, info) = 0 Then
            quality = info.quality
        End If
        ' SaveImage disposes the bitmap it saves.
        SaveImage(target, strFilePath, quality)
        target.Dispose()
        If LastModifiedTime <> Nothing Then
            File.SetLastWriteTime(strFilePath, LastModifiedTime) '最終更新時刻設定
        End If
        OrgBMP.Dispose()

    End Sub

    ''' <summary>
    ''' KeyPress filter for the numeric boxes. Digits and Backspace pass. Enter moves focus to the
    ''' control passed as sender, which is the next field rather than the event's sender, and is
    ''' swallowed. "." passes only when FlagDot is True and either the box has no dot yet or the
    ''' selection about to be replaced contains it. Any other key, including "-", is cancelled.
    ''' </summary>
    Private Sub InputOnlyNumber(ByVal tb As Windows.Forms.TextBox, _
                                ByRef e As Windows.Forms.KeyPressEventArgs, _
                                ByVal FlagDot As Boolean, _
                                ByVal sender As Object)
        '数字の入力のみを行う
        Dim i As String = tb.Text
        Try
            Select Case e.KeyChar
                Case ChrW(Keys.Return)  'リターンキーを認識
                    'もしリターンキーを押されたとき
                    If Not sender Is Nothing Then
                        sender.Select()
                    End If
                    'イベントをキャンセル
                    e.Handled = True
                Case "."
                    If FlagDot Then
                        '選択している範囲がある時
                        If tb.SelectionLength <> 0 Then
                            'セレクト部分に"."が存在するか調べる
                            If InStr(i.Substring(tb.SelectionStart, tb.SelectionLength), ".") >= 1 Then
                                'SelectionLengthの中に.が有る場合.この場合は入力を許可する.
                                Exit Sub
                            End If
                        End If
                        'セレクト範囲がない場合
                        '.が既に入力されている場合
                        If InStr(i, ".") >= 1 Then
                            'イベントをキャンセル
                            Beep()
                            e.Handled = True
                        Else
                            '使用可能文字：含まれていない場合.この場合は入力を許可する.
                        End If
                    Else
                        'イベントをキャンセル
                        e.Handled = True
                    End If
                Case ChrW(Keys.Back)    'BackSpacekey
                ' Keys.D0 to Keys.D9 have the character codes of '0' to '9'.
                Case ChrW(Keys.D0) To ChrW(Keys.D9)   'Backspace以外の数字キーである
                Case Else
                    'イベントをキャンセル
                    e.Handled = True
            End Select

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Enter moves through latitude degrees, minutes and seconds, then longitude degrees, minutes
    ''' and seconds, then direction, altitude and OK. Only the seconds boxes and the direction box
    ''' accept a decimal point.
    ''' </summary>
    Private Sub txtIDODeg_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtIDODeg.KeyPress
        InputOnlyNumber(sender, e, False, txtIDOMin)
    End Sub

    Private Sub txtIDOMin_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtIDOMin.KeyPress
        InputOnlyNumber(sender, e, False, txtIDOSec)
    End Sub

    Private Sub txtIDOSec_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtIDOSec.KeyPress
        InputOnlyNumber(sender, e, True, txtKEIDODeg)
    End Sub

    Private Sub txtKEIDODeg_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtKEIDODeg.KeyPress
        InputOnlyNumber(sender, e, False, txtKEIDOMin)
    End Sub

    Private Sub txtKEIDOMin_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtKEIDOMin.KeyPress
        InputOnlyNumber(sender, e, False, txtKEIDOSec)
    End Sub

    Private Sub txtKEIDOSec_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtKEIDOSec.KeyPress
        InputOnlyNumber(sender, e, True, txtImageDirection)
    End Sub

    Private Sub txtAltitude_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtAltitude.KeyPress
        InputOnlyNumber(sender, e, False, btnOK)
    End Sub

    Private Sub txtImageDirection_KeyPress(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs) Handles txtImageDirection.KeyPress
        InputOnlyNumber(sender, e, True, txtAltitude)
    End Sub

    ''' <summary>
    ''' Reformats to three decimals when focus leaves: "17.1" becomes "17.100" and "17.13649"
    ''' becomes "17.136". An empty box is left empty so that CheckValidData can report it.
    ''' </summary>
    Private Sub txtIDOSec_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIDOSec.LostFocus
        If CType(sender, TextBox).Text = String.Empty Then Exit Sub
        CType(sender, TextBox).Text = (Math.Round(Val(CType(sender, TextBox).Text), 3)).ToString("##0.000")
    End Sub

    Private Sub txtKEIDOSec_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKEIDOSec.LostFocus
        'フォーカスが失われたときに最後のTETを書式化する
        If CType(sender, TextBox).Text = String.Empty Then Exit Sub
        CType(sender, TextBox).Text = (Math.Round(Val(CType(sender, TextBox).Text), 3)).ToString("##0.000")
    End Sub

    ''' <summary>
    ''' Direction keeps two decimals, the precision AddGPSData stores: "43.257" becomes "43.26".
    ''' </summary>
    Private Sub txtImageDirection_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageDirection.LostFocus
        'フォーカスが失われたときに最後のTETを書式化する
        If CType(sender, TextBox).Text = String.Empty Then Exit Sub
        CType(sender, TextBox).Text = (Math.Round(Val(CType(sender, TextBox).Text), 2)).ToString("##0.00")
    End Sub

    ''' <summary>
    ''' A value at or above the limit has the limit subtracted. Setting Text raises TextChanged
    ''' again, so this repeats until the value is below the limit: "200" becomes "110" and then
    ''' "20".
    ''' </summary>
    Private Sub txtIDODeg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIDODeg.TextChanged
        If Val(CType(sender, TextBox).Text) >= 90 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 90).ToString()
        End If
    End Sub

    Private Sub txtIDOMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIDOMin.TextChanged
        If Val(CType(sender, TextBox).Text) >= 60 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 60).ToString()
        End If
    End Sub

    Private Sub txtIDOSec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIDOSec.TextChanged
        If Val(CType(sender, TextBox).Text) >= 60 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 60).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Longitude uses 180: "400" becomes "220" and then "40".
    ''' </summary>
    Private Sub txtKEIDODeg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKEIDODeg.TextChanged
        If Val(CType(sender, TextBox).Text) >= 180 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 180).ToString()
        End If
    End Sub

    Private Sub txtKEIDOMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKEIDOMin.TextChanged
        If Val(CType(sender, TextBox).Text) >= 60 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 60).ToString()
        End If
    End Sub

    Private Sub txtKEIDOSec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKEIDOSec.TextChanged
        If Val(CType(sender, TextBox).Text) >= 60 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 60).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Direction uses 360: "370.5" becomes "10.5".
    ''' </summary>
    Private Sub txtImageDirection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageDirection.TextChanged
        If Val(CType(sender, TextBox).Text) >= 360 Then
            CType(sender, TextBox).Text = (Val(CType(sender, TextBox).Text) - 360).ToString()
        End If
    End Sub

    '========================================================================
    '	有効なGPS情報があるかリターン
    '	False  :GPS情報なし
    '	True   :GPS情報あり
    '========================================================================
    Public Function HasGPSInfo(ByVal strFilePath As String) As Boolean
        ' Only .jpg and .jpeg files, in any letter case, are checked; any other file reports no
        ' GPS data without being opened.
        Dim sExt As String = Path.GetExtension(strFilePath).ToUpper()
        If (sExt <> ".JPEG" And sExt <> ".JPG") Then Return False

        Dim blnShiftJISNameWasUsed As Boolean = False
        ' The same Shift JIS path handling as in AddGPSData; a path that cannot be handled counts
        ' as having no GPS data.
        If Not (cCheckShiftJIF.CheckShiftJIS(strFilePath) OrElse cGPS.MakeShiftJisNameFile(strFilePath, blnShiftJISNameWasUsed)) Then
            Return False
        End If

        HasGPSInfo = HasExifGPSInfo(strFilePath)  ' C++でチェック 0 != exist 0 is not exist

        ' The substitute file is deleted after the check; HasGPSInfo already holds the answer.
        If blnShiftJISNameWasUsed Then
            cGPS.DeleteFileSafely(strFilePath)
        End If

    End Function

    '========================================================================
    Private Function DeleteOneFileGPSData(ByVal strFilePath As String, ByVal tmpLastModifiedTime As Date) As Boolean
        Dim rblnShiftJISNameWasUsed As Boolean = False
        Dim result As Boolean
        '値の入ったデータリストのアドレスを残しておく
        Dim strWkFilePath As String
        ' strWkFilePath keeps the caller's path so strFilePath can be restored after a substitute
        ' file has been used and deleted.
        strWkFilePath = strFilePath
        '以降strWkFilePathを処理対象にする.
        Dim sExt As String = Path.GetExtension(strWkFilePath)
        '拡張子の制約
        If sExt.ToUpper <> ".JPG" And sExt.ToUpper <> ".JPEG" Then Return False

        'ファイル名にShift JISに存在しない文字列が含まれていたら、
        'フォルダをコピーしてそのフォルダで処理する
        If Not (cCheckShiftJIF.CheckShiftJIS(strFilePath) OrElse cGPS.MakeShiftJisNameFile(strFilePath, rblnShiftJISNameWasUsed)) Then
            Return False
        End If

        '拡張子を取り出して
        Dim tmpBaseFile As String = Path.GetFileNameWithoutExtension(strFilePath)
        ' 消去　..拡張子は取り出したときで完結
        Dim strFolderPath As String = GetParentFolderPath(strWkFilePath)
        If Not (strFolderPath.Substring(strFolderPath.Length - 1, 1) = strPathSeparatorChar) Then
            strFolderPath += strPathSeparatorChar
        End If
        ' The same free-name search as in AddGPSData picks the output file.
        Dim newfn As String = strFolderPath & tmpBaseFile & "のコピー" & sExt
        Dim i As Integer = 1
        If My.Computer.FileSystem.FileExists(newfn) Then
            Do
                newfn = strFolderPath & tmpBaseFile & "のコピー" + i.ToString + sExt
                i = i + 1
            Loop While My.Computer.FileSystem.FileExists(newfn)
        End If

        ' RemoveExif writes a copy without the GPS IFD to newfn; a return of 1 means success.
        Dim ret As Integer = RemoveExif(strFilePath, newfn, cGPS.IFD_TYPE.IFD_GPS)
        If rblnShiftJISNameWasUsed Then
            cGPS.DeleteFileSafely(strFilePath)
            strFilePath = strWkFilePath
        End If
        '結果ファイルのコピー
        If ret = 1 Then
            '元ファイルの削除
            If cPublicVar.SafelyFileDelete(strFilePath) Then
                '拡張子を取り出して
                tmpBaseFile = Path.GetFileNameWithoutExtension(strFilePath)
                '結果ファイル名の変更
                If cPublicVar.SafelyFileReName(newfn, tmpBaseFile + sExt, False) Then
                    ' True is returned only when the original was deleted and the copy renamed
                    ' into its place; every other outcome of this branch ends as False.
                    If tmpLastModifiedTime <> Nothing Then
                        File.SetLastWriteTime(strFilePath, tmpLastModifiedTime) '最終更新時刻設定
                    End If
                    Return True
                End If
            End If
            result = False

        Else
            Try
                ' When RemoveExif fails, the GDI+ rebuild is tried instead; any exception from it,
                ' including the IOException raised on a failed save, gives False.
                DeleteGPSDataByVBNET(strFilePath, tmpLastModifiedTime)
                result = True
            Catch ex As Exception
                result = False

            End Try

        End If

        Return result
    End Function

    '-------------------------------------------------------------------------
    'VB.NETでGPS情報を削除する
    '-------------------------------------------------------------------------
    Private Sub DeleteGPSDataByVBNET(ByVal strFilePath As String, ByVal LastModifiedTime As Date)
        Dim target As Bitmap
        target = Image.FromFile(strFilePath)

        'Create an off screen bitmap and draw into it.
        Dim bmp As New Bitmap(target)
        ' Tag IDs of the GPS items to drop, the same list that AddGPSDataByVBNET writes. Every
        ' other property item is copied to the new bitmap, so the rest of the metadata survives
        ' re-encoding.
        Dim PropertyIDs() As Integer = {0, 1, 2, 3, 4, 5, 6, 16, 17}

        Dim i As Integer = 0
        For i = 0 To target.PropertyItems.Length - 1
            Dim dItem As PropertyItem = target.PropertyItems(i)
            'GPS情報以外の項目を付け直す
            If Not PropertyIDs.Contains(dItem.Id) Then
                bmp.SetPropertyItem(dItem)
            End If
        Next
        target.Dispose()
        target = Nothing
        '品質の情報
        Dim quality As Integer = 90
        'jpegの場合は品質取得
        Dim info As PictureInfo
        If JPGInfo(strFilePath, 0, 0, info) = 0 Then
            quality = info.quality
        End If
        ' SaveImage disposes bmp itself. A False result becomes an IOException so that
        ' DeleteOneFileGPSData's Catch reports failure, and the write time is restored only after
        ' a successful save.
        Dim blnSaved As Boolean = SaveImage(bmp, strFilePath, quality)

        bmp.Dispose()
        If Not blnSaved Then Throw New IOException(strFilePath)
        If LastModifiedTime <> Nothing Then
            File.SetLastWriteTime(strFilePath, LastModifiedTime) '最終更新時刻設定
        End If
    End Sub

    '-----------------------------------------------------------------------------
    'フォーマットラメーターは品質を設定している.
    '-----------------------------------------------------------------------------
    Public Function SaveImage(ByVal bmp As Bitmap, ByVal strfilePath As String, ByVal quality As Integer) As Boolean
        ' Saves as JPEG with the given quality, using an EncoderParameters block that holds only
        ' the Quality parameter. Returns True on success; any exception is shown in a message box
        ' and the function returns the default False. bmp is disposed on success, so callers must
        ' not use it afterwards.
        Try
            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
            '独自の品質比パラメーターをセットする
            Dim myEncoderParameter As New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality)
            'Param(0)は"Quality"である。
            myEncoderParameters.Param(0) = myEncoderParameter

            Dim jgpEncoder As ImageCodecInfo = GetEncoderInfo("image/jpeg")
            ' The codec lists its extensions as a ";"-separated list of patterns; the first entry
            ' supplies the extension used when the path's own extension is not in that list.
            Dim sExt As String = jgpEncoder.FilenameExtension.Split(Chr(59))(0)
            sExt = Path.GetExtension(sExt).ToLower    'ex ->.jpg
            ' A path whose extension is not in that list gets that extension, so "a.png" is
            ' written as "a.jpg". "a.jpeg" keeps its name.
            If Array.IndexOf(jgpEncoder.FilenameExtension.ToUpper.Split(Chr(59)), "*" & Path.GetExtension(strfilePath).ToUpper) < 0 Then
                strfilePath = Path.ChangeExtension(strfilePath, sExt)
            End If
            bmp.Save(strfilePath, jgpEncoder, myEncoderParameters)
            bmp.Dispose()
            myEncoderParameters.Dispose()
            SaveImage = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    ''' <summary>
    ''' Linear search of the installed GDI+ encoders by MIME type. It returns Nothing when none
    ''' matches, which makes SaveImage fail inside its Try.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mineType As String) As ImageCodecInfo

        Dim j As Integer
        Dim encoders As ImageCodecInfo()
        encoders = ImageCodecInfo.GetImageEncoders()

        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mineType Then
                Return encoders(j)
            End If
        Next j
        Return Nothing

    End Function

    ''' <summary>
    ''' The same search, keyed by the format's Guid.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal f As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo

        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

        For j = 0 To encoders.Length - 1
            If encoders(j).FormatID = f.Guid Then
                Return encoders(j)
            End If
        Next j
        Return Nothing

    End Function

    'ファイルのGPSデータを削除
    Private Sub btnDeleteGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteGPSData.Click
        If MessageBox.Show("GPS情報を削除します。よろしいですか？", "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
        ' DoEvents lets the form repaint after the confirmation box closes, before the file work
        ' starts.
        System.Windows.Forms.Application.DoEvents()
        ' The result is OK from here on. Returning early for no GPS data or a read-only file still
        ' reports OK and leaves the dialog open; only a failed delete sets Cancel.
        m_ReturnDialog = DialogResult.OK
        ' このフォームのGPS情報は元ファイルから取っており、ファイル
        ' が存在しない時は、ここのフォームは表示されない。　
        If Not HasGPSInfo(emstrFilePath) Then
            MessageBox.Show("位置情報はありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' Checked before touching the file, because deleting GPS data replaces the photo by
            ' deleting it and renaming the copy, or by saving over it.
            If (File.GetAttributes(emstrFilePath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                MessageBox.Show("この写真は読み取り専用なので位置情報の削除はできません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        If Not DeleteOneFileGPSData(emstrFilePath, emLastModifiedTime) Then
            MessageBox.Show("GPS情報の削除に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            m_ReturnDialog = DialogResult.Cancel
        End If

        Me.Close()
    End Sub

    'ヘルプ一覧表示
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        frmAddGPSHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Parses one clipboard coordinate into a hemisphere flag and degrees, minutes and seconds.
    ''' Text that starts with a positive number sets tmpRef True unless it contains W or S, and then
    ''' E, W, N and S are removed. Anything else (negative, zero, or starting with a letter) gives
    ''' False, and minus signs are removed. The rest is read as 度/分/秒, as °/'/'', or as decimal
    ''' degrees.
    ''' </summary>
    Private Sub SeperateDataToDMS(ByVal strData As String, ByRef tmpRef As Boolean, _
                                  ByRef tmpDeg As Integer, ByRef tmpMin As Integer, _
                                  ByRef tmpSec As Double)
        If Val(strData) > 0 Then
            tmpRef = True
            If strData.IndexOf("W") >= 0 Then
                tmpRef = False
            End If
            If strData.IndexOf("S") >= 0 Then
                tmpRef = False
            End If
            strData = strData.Replace("E", String.Empty)
            strData = strData.Replace("W", String.Empty)
            strData = strData.Replace("N", String.Empty)
            strData = strData.Replace("S", String.Empty)
        Else
            tmpRef = False
            strData = strData.Replace("-", String.Empty)
        End If

        Dim pntDeg As Integer = strData.IndexOf("度")
        ' The test is > 0, so a marker in the first position counts as absent and the next format
        ' is tried.
        If pntDeg > 0 Then
            ' Assigning the substring to an Integer converts it implicitly and throws on
            ' non-numeric text; the paste handler catches this and shows the exception message.
            tmpDeg = strData.Substring(0, pntDeg)
            strData = strData.Substring(pntDeg + 1)
            'GetMin
            Dim pntMin As Integer = strData.IndexOf("分")
            If pntMin > 0 Then
                tmpMin = strData.Substring(0, pntMin)
                strData = strData.Substring(pntMin + 1)
                'GetSec
                Dim pntSec As Integer = strData.IndexOf("秒")
                If pntSec > 0 Then
                    tmpSec = strData.Substring(0, pntSec)
                Else
                    tmpSec = 0
                End If
            Else
                tmpMin = 0
            End If
        Else
            pntDeg = strData.IndexOf("°")
            If pntDeg > 0 Then
                tmpDeg = strData.Substring(0, pntDeg)
                strData = strData.Substring(pntDeg + 1)
                'GetMin
                Dim pntMin As Integer = strData.IndexOf("'")
                If pntMin > 0 Then
                    tmpMin = strData.Substring(0, pntMin)
                    strData = strData.Substring(pntMin + 1)
                    'GetSec
                    Dim pntSec As Integer = strData.IndexOf("''")
                    If pntSec > 0 Then
                        tmpSec = strData.Substring(0, pntSec)
                    Else
                        tmpSec = 0
                    End If
                Else
                    tmpMin = 0
                End If
            Else
                ' Decimal degrees are worked in seconds rounded to three places. "-122.4194"
                ' becomes 122.4194 and then 440709.84 seconds, which gives 122 degrees, (440709.84
                ' − 439200) / 60 = 25.16 and so 25 minutes, and 9.84 seconds.
                Dim pntData As Double
                pntData = Math.Round(Val(strData) * 3600, 3)
                tmpDeg = CInt(Fix(pntData / 3600))
                tmpMin = CInt(Fix((pntData - tmpDeg * 3600) / 60))
                tmpSec = pntData - tmpDeg * 3600 - tmpMin * 60

            End If
        End If

    End Sub


    ''' <summary>
    ''' Pastes a "latitude,longitude" pair such as "35.6812, 139.7671" into the latitude and
    ''' longitude controls.
    ''' </summary>
    Private Sub btnIDOKEIDOPaste_Click(sender As Object, e As EventArgs) Handles btnIDOKEIDOPaste.Click
        If My.Computer.Clipboard.ContainsText() Then
            Try
                Dim strClipboardText() As String
                strClipboardText = Split(My.Computer.Clipboard.GetText(), ",")
                If Not strClipboardText Is Nothing Then
                    If GetUbound(strClipboardText) <> 1 Then
                        MessageBox.Show("クリップボードにデータがありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    ' Both parts reading 0 through Val also count as no data. This includes
                    ' letter-first forms such as "N35,E139", because Val stops at the letter.
                    If Val(strClipboardText(0)) = 0 And Val(strClipboardText(1)) = 0 Then
                        MessageBox.Show("クリップボードにデータがありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    Dim wkX As String = strClipboardText(0).Trim()
                    Dim wkY As String = strClipboardText(1).Trim()

                    Dim tmpRef As Boolean
                    Dim tmpDeg As Integer
                    Dim tmpMin As Integer
                    Dim tmpSec As Single

                    'IDO
                    SeperateDataToDMS(wkX, tmpRef, tmpDeg, tmpMin, tmpSec)
                    ' tmpRef True selects north here and east below; False selects south or west.
                    If tmpRef Then
                        ComboIDORef.SelectedIndex = 0
                    Else
                        ComboIDORef.SelectedIndex = 1
                    End If
                    ' Degrees are written without padding, minutes as two digits and seconds as
                    ' "00.000", so 9.84 becomes "09.840". Setting Text runs the range-wrapping
                    ' TextChanged handlers.
                    txtIDODeg.Text = tmpDeg.ToString("###0")
                    txtIDOMin.Text = tmpMin.ToString("00")
                    txtIDOSec.Text = tmpSec.ToString("00.000")

                    'KEIDO
                    SeperateDataToDMS(wkY, tmpRef, tmpDeg, tmpMin, tmpSec)
                    If tmpRef Then
                        ComboKEIDORef.SelectedIndex = 0
                    Else
                        ComboKEIDORef.SelectedIndex = 1
                    End If
                    txtKEIDODeg.Text = tmpDeg.ToString("###0")
                    txtKEIDOMin.Text = tmpMin.ToString("00")
                    txtKEIDOSec.Text = tmpSec.ToString("00.000")

                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Else
            MessageBox.Show("クリップボードにデータがありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Copies the form as twelve CRLF-separated lines: the header "GPSデータ", then the latitude
    ''' reference, degrees, minutes and seconds, the longitude reference, degrees, minutes and
    ''' seconds, the direction reference, the direction and the altitude. btnGPSDataPaste reads
    ''' exactly this layout, so the two must change together.
    ''' </summary>
    Private Sub btnGPSDataCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGPSDataCopy.Click
        '共通クリップボードGPS領域を編集して作りたい.
        Dim strClipboardText As String = "GPSデータ" & vbCrLf &
                                         ComboIDORef.SelectedItem.ToString() & vbCrLf &
                                         txtIDODeg.Text & vbCrLf &
                                         txtIDOMin.Text & vbCrLf &
                                         txtIDOSec.Text & vbCrLf &
                                         ComboKEIDORef.SelectedItem.ToString() & vbCrLf &
                                         txtKEIDODeg.Text & vbCrLf &
                                         txtKEIDOMin.Text & vbCrLf &
                                         txtKEIDOSec.Text & vbCrLf &
                                         ComboImageDirectionRef.SelectedItem.ToString() & vbCrLf &
                                         txtImageDirection.Text & vbCrLf &
                                         txtAltitude.Text
        'クリップボードへのコピーが失敗する場合がある.
        Try
            ' If setting the clipboard fails, the clipboard is cleared and no message is shown.
            My.Computer.Clipboard.SetText(strClipboardText)
            MessageBox.Show("コピーしました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch
            'ヒープが破損していた場合はクリップボードを一度クリアする
            '異常終了するがリトライすればOK
            Try
                My.Computer.Clipboard.Clear()
            Catch
            End Try
        End Try

    End Sub

    Private Sub btnGPSDataPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGPSDataPaste.Click
        'クリップボードの内容が文字列かどうかをチェックする。
        If My.Computer.Clipboard.ContainsText() Then
            Try
                Dim strClipboardText() As String
                ' Accepted only with exactly 12 lines and the header line. Split always returns at
                ' least one element, so reading element 0 is safe. Values are copied as text, and
                ' CheckValidData checks them when OK is pressed.
                strClipboardText = Split(My.Computer.Clipboard.GetText(), vbCrLf)
                '共通クリップボードGPS領域の形式であれば画面に反映する

                If Not strClipboardText Is Nothing _
                  AndAlso (strClipboardText(0) = "GPSデータ" _
                  And strClipboardText.Length = 12) Then
                    '緯度の南北
                    If strClipboardText(1) = "北緯" Then
                        ' Any value other than 北緯 selects south; the same applies below for west
                        ' and for magnetic bearing.
                        ComboIDORef.SelectedIndex = 0
                    Else
                        ComboIDORef.SelectedIndex = 1
                    End If
                    '緯度の度
                    txtIDODeg.Text = strClipboardText(2)
                    '緯度の分
                    txtIDOMin.Text = strClipboardText(3)
                    '緯度の秒
                    txtIDOSec.Text = strClipboardText(4)

                    '経度の東西
                    If strClipboardText(5) = "東経" Then
                        ComboKEIDORef.SelectedIndex = 0
                    Else
                        ComboKEIDORef.SelectedIndex = 1
                    End If
                    '経度の度
                    txtKEIDODeg.Text = strClipboardText(6)
                    '経度の分
                    txtKEIDOMin.Text = strClipboardText(7)
                    '経度の秒
                    txtKEIDOSec.Text = strClipboardText(8)

                    If strClipboardText(9) = "真方位" Then
                        ComboImageDirectionRef.SelectedIndex = 0
                    Else
                        ComboImageDirectionRef.SelectedIndex = 1
                    End If
                    '撮影方向
                    txtImageDirection.Text = strClipboardText(10)
                    '高度
                    txtAltitude.Text = strClipboardText(11)

                    ' Exit Sub skips the message; a wrong format or any exception falls through to
                    ' it.
                    Exit Sub
                End If

            Catch
            End Try
        End If
        MessageBox.Show("クリップボードにGPSデータはありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub btnOK_Paint(sender As Object, e As PaintEventArgs) Handles btnOK.Paint
        btnOKDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(sender As Object, e As PaintEventArgs) Handles btnCancel.Paint
        btnCancelDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub frmGPSAddEx_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub
End Class
