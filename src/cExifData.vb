''' <summary>
''' Turns raw numeric or single-letter image-metadata codes into Japanese display labels, with one
''' function per field. Each function stands alone and keeps no state, so callers may use them in
''' any order. Each starts from an empty string, picks a label by exact match in a Select Case, and
''' returns it. The functions differ in how they treat a code they do not know: a few fall back to a
''' fixed label (inch, "other" or "unknown"), while the rest return an empty string, which callers
''' must treat as "no label". The string-keyed functions compare under the project's Option Compare
''' setting, which is case-sensitive in the default Binary mode.
''' </summary>
Module cExifData

    ''' <summary>
    '''   解像度表示単位
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetResolutionUnit(IntData As Integer) As String

        ' Code 2 and any unlisted value both give the inch label, so this function never returns
        ' an empty string. For example, 0 or 5 yields the same text as 2.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 2
                strReturn = "インチ"
            Case 3
                strReturn = "センチメートル"
            Case 1
                strReturn = "単位なし"
            Case Else
                strReturn = "インチ"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   画像の上下左右の向き
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetOrientation(IntData As Integer) As String

        ' Only 1 through 8 produce a label. Because there is no Case Else, a value of 0, 9 or a
        ' negative number returns an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 1
                strReturn = "正位置"
            Case 2
                strReturn = "左右反転"
            Case 3
                strReturn = "180度回転"
            Case 4
                strReturn = "上下反転"
            Case 5
                strReturn = "右上-左下方向反転"
            Case 6
                strReturn = "反時計方向90度回転"
            Case 7
                strReturn = "左上-右下方向反転"
            Case 8
                strReturn = "正位置時計方向90度回転"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   撮影時露出
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetExposureProgram(IntData As Integer) As String
        ' Code 0 maps to an explicit "undefined" label, but values above 8 return an empty string.
        ' A caller can therefore tell a declared-undefined code from an unrecognised one.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "未定義"
            Case 1
                strReturn = "マニュアル設定"
            Case 2
                strReturn = "ノーマルAE"
            Case 3
                strReturn = "絞り優先AE"
            Case 4
                strReturn = "シャッター優先AE"
            Case 5
                strReturn = "Creative プログラム"
            Case 6
                strReturn = "Action プログラム"
            Case 7
                strReturn = "ポートレイト(人物)モード"
            Case 8
                strReturn = "ランズケープ(風景)モード"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   測光方式
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetMeteringMode(IntData As Integer) As String

        ' Codes 0 to 6 have their own labels. Every other value falls to the "other" label,
        ' including 255 and negative numbers, so the result is never empty.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "不明"
            Case 1
                strReturn = "平均測光"
            Case 2
                strReturn = "中央重点測光"
            Case 3
                strReturn = "スポット測光"
            Case 4
                strReturn = "マルチスポット測光"
            Case 5
                strReturn = "分割測光"
            Case 6
                strReturn = "部分測光"
            Case Else
                strReturn = "その他"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   光源の種類
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetLightSource(IntData As Integer) As String

        ' The table has gaps: 5 to 8, 16 and 21 onward up to 254 (except 20 to 24) have no case
        ' and return an empty string. Only 255 gives the "other" label. For example, 16 returns ""
        ' while 255 returns その他.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "不明"
            Case 1
                strReturn = "昼光"
            Case 2
                strReturn = "蛍光灯"
            Case 3
                strReturn = "白熱電球"
            Case 4
                strReturn = "フラッシュ"
            Case 9
                strReturn = "晴天"
            Case 10
                strReturn = "曇天"
            Case 11
                strReturn = "日陰"
            Case 12
                strReturn = "昼光色蛍光灯"
            Case 13
                strReturn = "昼白色蛍光灯"
            Case 14
                strReturn = "冷白色蛍光灯"
            Case 15
                strReturn = "白色蛍光灯"
            Case 17
                strReturn = "標準光源 A"
            Case 18
                strReturn = "標準光源 B"
            Case 19
                strReturn = "標準光源 C"
            Case 20
                strReturn = "D55"
            Case 21
                strReturn = "D65"
            Case 22
                strReturn = "D75"
            Case 23
                strReturn = "D50"
            Case 24
                strReturn = "ISO スタジオ・タングステン球"
            Case 255
                strReturn = "その他"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   フラッシュの発光状態
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetFlash(IntData As Integer) As String

        Dim strReturn As String = String.Empty
        ' Matching uses the whole integer with no bit masking. A code missing from the list, such
        ' as 3 or 95, returns an empty string rather than a combination of labels. The red-eye
        ' entries are the earlier codes plus 64 (1→65, 5→69, 7→71, 9→73, 13→77, 15→79, 25→89,
        ' 29→93), and each carries the matching label with the red-eye note added.
        Select Case IntData
            Case 0
                strReturn = "オフ"
            Case 1
                strReturn = "発光"
            Case 5
                strReturn = "リターン光非検出"
            Case 7
                strReturn = "リターン光検出"
            Case 9
                strReturn = "強制発光"
            Case 13
                strReturn = "強制発光(ﾘﾀｰﾝ未検出)"
            Case 15
                strReturn = "強制発光(ﾘﾀｰﾝ検出)"
            Case 16
                strReturn = "発光禁止"
            Case 24
                strReturn = "非発光(自動)"
            Case 25
                strReturn = "発光(自動)"
            Case 29
                strReturn = "発光(自動,ﾘﾀｰﾝ未検出)"
            Case 31
                strReturn = "発光(自動,ﾘﾀｰﾝ検出)"
            Case 32
                strReturn = "フラッシュなし"
            Case 65
                strReturn = "発光(赤目軽減)"
            Case 69
                strReturn = "発光(赤目軽減,ﾘﾀｰﾝ未検出)"
            Case 71
                strReturn = "発光(赤目軽減,ﾘﾀｰﾝ検出)"
            Case 73
                strReturn = "強制発光(赤目軽減)"
            Case 77
                strReturn = "強制発光(赤目軽減,ﾘﾀｰﾝ未検出)"
            Case 79
                strReturn = "強制発光(赤目軽減,ﾘﾀｰﾝ検出)"
            Case 89
                strReturn = "発光(自動・赤目軽減)"
            Case 93
                strReturn = "発光(自動,ﾘﾀｰﾝ未検出,赤目軽減)"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   被写体までの距離
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetSubjectDistanceRange(IntData As Integer) As String

        ' Only 0 to 3 are recognised. Any other value returns an empty string instead of the
        ' "unknown" label that 0 gives.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "不明"
            Case 1
                strReturn = "マクロ"
            Case 2
                strReturn = "近距離"
            Case 3
                strReturn = "遠距離"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   露光モード
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetExposureMode(IntData As Integer) As String

        ' Values outside 0 to 2 have no case and return an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "オート"
            Case 1
                strReturn = "マニュアル"
            Case 2
                strReturn = "オートブラケット"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   ホワイトバランス
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetWhiteBalance(IntData As Integer) As String

        ' Only 0 (auto) and 1 (manual) are labelled. Any other value returns an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "オート"
            Case 1
                strReturn = "マニュアル"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   撮影シーンタイプ
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetSceneCaptureType(IntData As Integer) As String

        ' Codes 0 to 3 map to standard, landscape, portrait and night scene. Anything else returns
        ' an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "標準"
            Case 1
                strReturn = "風景"
            Case 2
                strReturn = "人物"
            Case 3
                strReturn = "夜景"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   画像の自動調整状態
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetGainControl(IntData As Integer) As String

        ' Codes 0 to 4 are labelled: 1 and 2 are the low and high gain-up levels, and 3 and 4 are
        ' the matching gain-down levels. Other values return an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "制御なし"
            Case 1
                strReturn = "低ゲイン・アップ"
            Case 2
                strReturn = "高ゲイン・アップ"
            Case 3
                strReturn = "低ゲイン・ダウン"
            Case 4
                strReturn = "高ゲイン・ダウン"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   コントラスト
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetContrast(IntData As Integer) As String

        ' Uses the same three labels for 0, 1 and 2 as GetSharpness, so the two outputs alone
        ' cannot show which field they came from. Other values return an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "ノーマル"
            Case 1
                strReturn = "ソフト"
            Case 2
                strReturn = "ハード"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   彩度
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetSaturation(IntData As Integer) As String

        ' Code 0 shares the "normal" label with GetContrast and GetSharpness. Codes 1 and 2 read
        ' as low and high saturation instead of soft and hard, and anything else returns an empty
        ' string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "ノーマル"
            Case 1
                strReturn = "低飽和"
            Case 2
                strReturn = "高飽和"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   シャープネス
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetSharpness(IntData As Integer) As String

        ' Same labels as GetContrast for 0 to 2. Unlisted values return an empty string.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "ノーマル"
            Case 1
                strReturn = "ソフト"
            Case 2
                strReturn = "ハード"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   緯度(北緯/南緯)
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSLatitudeRef(strWk As String) As String

        ' The match is exact. Under Binary comparison, a lowercase "n", a value with trailing
        ' spaces such as "N ", or Nothing (compared as an empty string) falls to the "unknown"
        ' label rather than an empty result.
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "N"
                strReturn = "北緯"
            Case "S"
                strReturn = "南緯"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   経度(東経/西経)
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSLongtitudeRef(strWk As String) As String

        ' Works like GetGPSLatitudeRef but with "E" and "W". Any other text, including Nothing,
        ' yields the "unknown" label.
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "E"
                strReturn = "東経"
            Case "W"
                strReturn = "西経"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   高度の基準
    ''' </summary>
    ''' <param name="IntData">整数値</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSAltitudeRef(IntData As Integer) As String

        ' Code 0 means the altitude is measured above sea level and 1 below it. Every other
        ' integer gives the "unknown" label, so the result is never empty.
        Dim strReturn As String = String.Empty
        Select Case IntData
            Case 0
                strReturn = "海抜基準"
            Case 1
                strReturn = "海面下基準"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   GPS受信機の状態
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSStatus(strWk As String) As String

        ' "A" means the receiver is measuring and "V" that it is not. Any other string, including
        ' lowercase letters, returns the "unknown" label.
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "A"
                strReturn = "測位中"
            Case "V"
                strReturn = "非測位"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   GPSの測位方式
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSMeasureMode(strWk As String) As String

        ' The key is a string, not an integer, so a caller holding the number 2 must convert it to
        ' "2" first. A value like "2D" or " 3" does not match and gives "unknown".
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "2"
                strReturn = "2D測位"
            Case "3"
                strReturn = "3D測位"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   GPS受信機の移動速度の単位
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSSpeedRef(strWk As String) As String

        ' "N" here means knots, while in GetGPSLatitudeRef the same letter means north latitude.
        ' Each value must therefore be passed to the function for its own field. Other letters
        ' give "unknown".
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "K"
                strReturn = "Km/h"
            Case "M"
                strReturn = "Mile/h"
            Case "N"
                strReturn = "ノット"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

    ''' <summary>
    '''   方向の基準
    ''' </summary>
    ''' <param name="strWk">文字列</param>
    ''' <returns>文字列</returns>
    Public Function GetGPSTrackRef(strWk As String) As String

        ' "M" means magnetic bearing here but miles per hour in GetGPSSpeedRef, so the same code
        ' yields different labels depending on the function called. Any letter other than "T" or
        ' "M" returns "unknown".
        Dim strReturn As String = String.Empty
        Select Case strWk
            Case "T"
                strReturn = "真方位"
            Case "M"
                strReturn = "磁気方位"
            Case Else
                strReturn = "不明"
        End Select
        Return strReturn
    End Function

End Module
