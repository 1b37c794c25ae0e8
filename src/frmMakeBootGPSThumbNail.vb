' Shows a confirmation form giving the count of target photos and how many carry GPS data, then
' records whether the user chose Start or Cancel in ReturnDialog before closing. The load handler
' fills the labels from counters in cPublicVar, and both buttons set ReturnDialog before calling
' DoOpacity and Close. A separate pair of functions reads a license string from the current user's
' registry and maps it to a numeric tier.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Math
Imports Newtonsoft.Json
Public Class frmMakeBootGPSThumbNail
    Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub frmMakeBootGPSThumbNail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opacity is a fraction from 0 to 1, so 100 leaves the form fully opaque.
        Me.Opacity = 100
        ' Cancel is the default, so any close that does not go through btnStart leaves
        ' ReturnDialog at Cancel.
        ReturnDialog = Windows.Forms.DialogResult.Cancel

        ' In AllPic mode the total counts every photo; otherwise the total is the GPS count. With
        ' 120 photos and 45 GPS photos, AllPic shows 120 and 45, and any other mode shows 45 on
        ' both labels.
        If cPublicVar.m_BootGPSPicKind = cPublicVar.EnumGPSPicKind.MM_AllPic Then
            Me.lblTotalPicNum.Text = "対象写真総数・・・" & cPublicVar.m_TotalBootPicNum.ToString & "枚"
        Else
            Me.lblTotalPicNum.Text = "対象写真総数・・・" & cPublicVar.m_TotalBootGPSPicNum.ToString & "枚"
        End If
        Me.lblTotalGPSPicNum.Text = "うちGPS付写真・・・" & cPublicVar.m_TotalBootGPSPicNum.ToString & "枚"

    End Sub
    ''' <summary>
    ''' Mapget Proライセンスの所持チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckMapgetProLicense() As Boolean
        Dim objReg As RegistryKey
        Dim strPassWord As String
        'Mapget Proにインストールされているレジストリーキーを開く
        objReg = Registry.CurrentUser.OpenSubKey("Software\Civil_Works_Mapget\Startup", False)
        ' If the key is absent, nothing is read, and the function still reaches Return True.
        If Not objReg Is Nothing Then
            'レジストリーのライセンス情報を取得する
            strPassWord = CStr(objReg.GetValue("mapgetlicense", String.Empty))
            GetMapgetProLicenseVersion(strPassWord)
            objReg.Close()
        End If
        ' The result is True on every path, whatever the registry holds.
        Return True
    End Function

    ''' <summary>
    ''' 所持のMapget Proライセンスのバージョンをチェックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMapgetProLicenseVersion(ByVal strPassWord As String) As Integer
        ' An empty string gives 1000, the same tier as the highest listed key.
        If strPassWord = String.Empty Then
            GetMapgetProLicenseVersion = 1000
        Else
            ' Each known key maps to its tier number. For example, LICENSE-KEY-0020 returns 20 and
            ' LICENSE-KEY-0100 returns 100.
            Select Case strPassWord
                Case "LICENSE-KEY-0001"
                    '1社
                    GetMapgetProLicenseVersion = 1
                Case "LICENSE-KEY-0003"
                    '3社
                    GetMapgetProLicenseVersion = 3
                Case "LICENSE-KEY-0005"
                    '5社
                    GetMapgetProLicenseVersion = 5
                    Exit Function
                Case "LICENSE-KEY-0010"
                    '10社
                    GetMapgetProLicenseVersion = 10
                    Exit Function
                Case "LICENSE-KEY-0020"
                    '20社
                    GetMapgetProLicenseVersion = 20
                    Exit Function
                Case "LICENSE-KEY-0030"
                    '30社
                    GetMapgetProLicenseVersion = 30
                    Exit Function
                Case "LICENSE-KEY-0050"
                    '50社
                    GetMapgetProLicenseVersion = 50
                    Exit Function
                Case "LICENSE-KEY-0100"
                    '行数無制限
                    GetMapgetProLicenseVersion = 100
                    Exit Function
                Case "LICENSE-KEY-0150"
                    '150社
                    GetMapgetProLicenseVersion = 150
                    Exit Function
                Case "LICENSE-KEY-0200"
                    '200社
                    GetMapgetProLicenseVersion = 200
                    Exit Function
                Case "LICENSE-KEY-1000"
                    '1000社
                    GetMapgetProLicenseVersion = 1000
                    Exit Function
                ' Any string not listed yields 0.
                Case Else
                    GetMapgetProLicenseVersion = 0
                    Exit Function
            End Select
        End If
    End Function

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' ReturnDialog is set before Close so that the caller sees OK once the form is gone.
        ReturnDialog = Windows.Forms.DialogResult.OK
        DoOpacity(Me)
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ReturnDialog = Windows.Forms.DialogResult.Cancel
        DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub frmMakeBootGPSThumbNail_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Putting focus on Start lets the keyboard confirm the form right after it appears.
        btnStart.Select()
    End Sub
End Class
