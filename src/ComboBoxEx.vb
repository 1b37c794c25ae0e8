''' <summary>
''' Extends ComboBox by filtering window messages in WndProc. A reflected WM_COMMAND carrying the
''' dropdown notification is swallowed. A left-button-down raises ComboLButtonDown with the window
''' handle instead of reaching the base control. Every other message goes to the base handler
''' unchanged.
''' </summary>
Public Class ComboBoxEx
    Inherits ComboBox

    '  ComboBox拡張クラス
    ' ****************************************************************
    ' *  Windowsメッセージ定数
    ' ****************************************************************
    Const CBN_DROPDOWN As Integer = 7      '  ドロップダウンされた
    Const WM_REFLECT_COMMAND As Integer = &H2111   '  親から反射された WM_COMMAND
    Const WM_LBUTTONDOWN As Long = &H201   '  マウスの左ボタンが押された

    ' ****************************************************************
    ' *  イベント定義
    ' ****************************************************************
    Public Event ComboLButtonDown(ByVal hwnd As Integer)

    ' ****************************************************************
    ' *  オーバーライド
    ' ****************************************************************

#Region "オーバーライド"

    '  ウィンドウプロシージャ
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg

            ' Only the reflected dropdown notification is dropped; other commands reach the base ComboBox.
            Case WM_REFLECT_COMMAND           '  ドロップダウンされた
                ' The notification code sits in the high word of WParam, so a WParam of &H70000
                ' shifts to 7 and is dropped, while a code of 1 is forwarded.
                If ((m.WParam.ToInt64() >> 16) And &HFFFF) <> CBN_DROPDOWN Then MyBase.WndProc(m)
                '                          ドロップダウンイベントが実行されてしまう
                '                          このメッセージをキャンセルすることにより対処する
                '                     （MSDN クイズ・オブ・ザ・マンス　最新の一問　No.12の応答）

            Case WM_LBUTTONDOWN               '  マウスの左ボタンが押された
                ' The base WndProc is not called here, so the control's default left-click
                ' handling does not run, and handlers receive the handle as a 32-bit value.
                RaiseEvent ComboLButtonDown(m.HWnd.ToInt32)

            Case Else
                MyBase.WndProc(m)

        End Select

    End Sub

#End Region

End Class
