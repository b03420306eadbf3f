Imports System.Reflection

' The labs shipped in 001_CCNADSim/labs (copied beside the program, here the test output folder) are opened
' through the lab windows as the program joins them; their manual is shown in the PDF viewer (stand-in).
Friend NotInheritable Class LabManual
    ' The named destination the viewer of form f was sent to.
    Shared Function Dest(f As Form) As String
        Dim pdf = Ui.Inner(f).OfType(Of AxAcroPDFLib.AxAcroPDF).First()
        Return CStr(GetType(AxAcroPDFLib.AxAcroPDF).GetField("strdest", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pdf))
    End Function
End Class
