Namespace Global.DllManualSettings

    ''' <summary>
    ''' frmReg_Load calls ChangeSettings first and never reads its result. Nothing in the files tells
    ''' what the missing library changed, so this one changes nothing and returns 0.
    ''' </summary>
    Public Class ClsSettings
        Public Function ChangeSettings() As Integer
            Return 0
        End Function
    End Class

End Namespace
