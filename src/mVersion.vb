' Holds the program's release labels as string constants and sets NewVersion to the current one.
' The constant names and their texts do not follow the same sequence. The numeric suffixes jump
' from 30 to 40, and from DCAP_Version21 on the suffix no longer matches the digits of the label.
' Code should therefore pick a constant by the label it holds, not by its number. Visual Basic
' ignores case, so the DCAP_version spelling from 49 on needs no special handling.
Option Strict Off
Option Explicit On
Module mVersion
    Public Const DCAP_Version1 As String = "Ver1.01"
    Public Const DCAP_Version2 As String = "Ver1.02"
    Public Const DCAP_Version3 As String = "Ver1.03"
    Public Const DCAP_Version4 As String = "Ver1.04"
    Public Const DCAP_Version5 As String = "Ver1.05"
    Public Const DCAP_Version6 As String = "Ver1.06"
    Public Const DCAP_Version7 As String = "Ver1.07"
    Public Const DCAP_Version8 As String = "Ver1.08"
    Public Const DCAP_Version9 As String = "Ver1.09"
    Public Const DCAP_Version10 As String = "Ver1.10"
    Public Const DCAP_Version11 As String = "Ver1.11"
    Public Const DCAP_Version12 As String = "Ver1.12"
    Public Const DCAP_Version13 As String = "Ver1.13"
    Public Const DCAP_Version14 As String = "Ver1.14"
    Public Const DCAP_Version15 As String = "Ver1.15"
    Public Const DCAP_Version16 As String = "Ver1.16"
    Public Const DCAP_Version17 As String = "Ver1.17"
    Public Const DCAP_Version18 As String = "Ver1.18"
    Public Const DCAP_Version19 As String = "Ver1.19"
    Public Const DCAP_Version20 As String = "Ver1.20"
    ''' <summary>
    ''' The label jumps to Ver1.30 here while the name continues at 21.
    ''' </summary>
    Public Const DCAP_Version21 As String = "Ver1.30"
    Public Const DCAP_Version22 As String = "Ver1.31"
    Public Const DCAP_Version23 As String = "Ver1.32"
    Public Const DCAP_Version24 As String = "Ver1.33"
    Public Const DCAP_Version25 As String = "Ver1.34"
    Public Const DCAP_Version26 As String = "Ver1.35"
    Public Const DCAP_Version27 As String = "Ver1.36"
    Public Const DCAP_Version28 As String = "Ver1.37"
    Public Const DCAP_Version29 As String = "Ver1.38"
    Public Const DCAP_Version30 As String = "Ver1.39"
    Public Const DCAP_Version40 As String = "Ver1.40"
    Public Const DCAP_Version41 As String = "Ver1.41"
    Public Const DCAP_Version42 As String = "Ver1.42"
    Public Const DCAP_Version43 As String = "Ver1.43"
    Public Const DCAP_Version44 As String = "Ver1.44"
    Public Const DCAP_Version45 As String = "Ver1.45"
    ''' <summary>
    ''' The major number changes here: DCAP_Version46 holds Ver2.01, directly after Ver1.45.
    ''' </summary>
    Public Const DCAP_Version46 As String = "Ver2.01"
    Public Const DCAP_Version47 As String = "Ver2.02"
    Public Const DCAP_Version48 As String = "Ver2.03"
    Public Const DCAP_version49 As String = "Ver2.04"
    Public Const DCAP_version50 As String = "Ver2.05"
    Public Const DCAP_version51 As String = "Ver2.06"
    Public Const DCAP_version52 As String = "Ver2.07"
    Public Const DCAP_version53 As String = "Ver2.08"
    Public Const DCAP_version54 As String = "Ver2.09"
    Public Const DCAP_version55 As String = "Ver2.10"
    Public Const DCAP_version56 As String = "Ver2.11"
    Public Const DCAP_version57 As String = "Ver2.12"
    Public Const DCAP_version58 As String = "Ver2.13"
    Public Const DCAP_version59 As String = "Ver2.14"
    Public Const DCAP_version60 As String = "Ver2.15"
    Public Const DCAP_version61 As String = "Ver2.16"
    Public Const DCAP_version62 As String = "Ver2.17"
    ''' <summary>
    ''' NewVersion is a variable, not a constant, and starts as the newest label; a new release
    ''' needs a new constant and this line pointed at it.
    ''' </summary>
    Public NewVersion As String = DCAP_version62
End Module
