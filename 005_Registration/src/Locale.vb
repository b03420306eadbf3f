Option Strict Off
Option Explicit On
Module Locale

    'NT LOCALE STUFF
    Public Const LOCALE_SENGLANGUAGE& = &H1001       '  English name of language
    Public Const LOCALE_SENGCOUNTRY& = &H1002       '  English name of country
    Public Const LOCALE_SISO639LANGNAME& = &H59       '  ISO abbreviated language name
    Public Const LOCALE_SISO3166CTRYNAME& = &H5A       '  ISO abbreviated country name
    Public Const LOCALE_SNATIVECURRNAME& = &H1008     '  Native currency name
    Public Const LOCALE_IDEFAULTEBCDICCODEPAGE& = &H1012       '  Default EBCDIC code page
    Public Const LOCALE_SSORTNAME& = &H1013       '  Sort Name (OS2/Win3.1 specific)
    Declare Function GetThreadLocale Lib "kernel32" () As Integer
    Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer

    Declare Function GetLocaleInfo Lib "kernel32"  _
        Alias "GetLocaleInfoA" (ByVal Locale As Integer, _
        ByVal LCType As Integer, ByVal lpLCData As String, _
        ByVal cchData As Integer) As Integer

    ''' <summary>
    ''' Returns "" when either call returns zero. The first call passes a zero length, so it only
    ''' reports the buffer size needed.
    ''' </summary>
    Public Function GetUserLocaleInfo(ByVal dwLocaleID As Long, ByVal dwLCType As Long) As String
        Dim sReturn As String
        Dim lEnglishName As Integer
        sReturn = ""
        'Get actual length of the TCHAR string
        lEnglishName = GetLocaleInfo(CInt(dwLocaleID), CInt(dwLCType), sReturn, Len(sReturn))
        If lEnglishName <> 0 Then
            'Fill the string with buffer
            sReturn = Space(lEnglishName)
            lEnglishName = GetLocaleInfo(CInt(dwLocaleID), CInt(dwLCType), sReturn, Len(sReturn))
            If lEnglishName Then
                ' The returned count includes the terminating null, so one character is dropped; a
                ' count of 8 for "English" keeps 7.
                GetUserLocaleInfo = Left(sReturn, lEnglishName - 1)
            Else
                GetUserLocaleInfo = ""
            End If
        Else
            GetUserLocaleInfo = ""
        End If
    End Function

End Module
