''' <summary>
''' Decides whether a string can be written in code page 932. It first tries a strict CP932 encode,
''' then rejects any character whose Asc code falls in fixed ranges, matches listed values or is a
''' tab.
''' </summary>
Module cCheckShiftJIF

    Public Function CheckShiftJIS(ByVal strText As String) As Boolean
        'Shift-JISコード（CP932）で表すことができる文字かチェック

        'CP932で表現できない文字はどれか
        '1.環境依存文字 (NEC特殊文字など)… 機種依存文字の一部
        '2.機種依存文字 (丸数字や単位記号など)
        '3.異体字・旧字体の一部
        '4.JIS X 0208が対象としていない文字
        '5.上記以外 (ベトナム語など)
        '6.外字 (現段階では対応してません)

        'Shift-JISコード（CP932）に、いわゆる機種依存文字
        '(丸数字や単位記号など)は含まれている。
        'ただし、一部の文字（噌など）は含まれていない。

        Dim i As Integer
        Dim c As Integer

        Dim eee As System.Text.EncoderFallback
        Dim ddd As System.Text.DecoderFallback
        Dim encCP932 As System.Text.Encoding


        ' Empty text and a lone LF or CRLF count as valid without any encoding.
        If (strText = String.Empty) Or (strText = vbLf) Or (strText = vbCrLf) Then
            CheckShiftJIS = True
            Exit Function
        End If

        ' The exception fallback makes any unmappable character throw instead of being replaced,
        ' so the catch below is the first reject path.
        eee = New System.Text.EncoderExceptionFallback
        ddd = New System.Text.DecoderReplacementFallback
        encCP932 = System.Text.Encoding.GetEncoding(932, eee, ddd)

        Try
            encCP932.GetBytes(strText)   ' Mono's GetByteCount does not call the fallback
        Catch ex As System.Text.EncoderFallbackException
            CheckShiftJIS = False
            Exit Function
        End Try

        ' Asc gives a code in the current ANSI code page, and a double-byte code can come back
        ' negative. The mask restores it: -30912 And &HFFFF = &H8740, which the first range
        ' rejects.
        For i = 0 To strText.Length - 1
            '文字コードを調べる
            c = Asc(strText.Substring(i, 1)) And &HFFFF
            ' 文字コードを調べてShift JISに無い文字であれば「False」を返す
            If (c >= &H8740 And c <= &H8799) Or (c >= &HF040 And c <= &HF9FC) Or (c >= &HFA40 And c <= &HFC4B) Or (c = &H81BE) Or (c = &H81BF) Or (c = &H81E6) Or (c = 60) Or (c = 62) Then
                CheckShiftJIS = False
                Exit Function

            ElseIf c = 9 Then
                'タブは別に処理する 
                CheckShiftJIS = False
                Exit Function

            End If
        Next


        ' Reached only when encoding succeeded and no character matched a rejected code.
        CheckShiftJIS = True
    End Function

End Module
