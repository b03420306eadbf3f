Imports System.IO
Imports Xunit

' What frmReg, frmEmail and frmPrint do, run through their own buttons and options; their message boxes are
' answered by Ui.Closing.
Public Class FormTests
    Implements IDisposable

    ' Registration's My.Application hooks Application.ThreadException when its handler is added (Mono does so at
    ' once): unhooked, so that a later test's window error shows no report box.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every window a test left open is closed before the exception handler is unhooked.
        Ui.CloseAll()
        ' WhenThreadFails is not public, so it is found by reflection and bound to the same
        ' Application instance; RemoveHandler only removes a delegate with the same target and
        ' method as the one added.
        Dim fails = GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("WhenThreadFails", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        RemoveHandler Application.ThreadException, CType([Delegate].CreateDelegate(GetType(Threading.ThreadExceptionEventHandler), Registration.My.MyProject.Application, fails), Threading.ThreadExceptionEventHandler)
    End Sub

    ''' <summary>
    ''' Earlier windows are closed first, so later Application.OpenForms lookups see only what this
    ''' form opens.
    ''' </summary>
    Private Shared Function ShowReg() As Registration.frmReg
        Ui.CloseAll()
        Dim frm As New Registration.frmReg
        ' Ui.Closing returns the texts of the message boxes it answered; an empty result means
        ' loading the form raised none and it starts in its demo state.
        Assert.Empty(Ui.Closing(Sub() frm.Show()))
        Return frm
    End Function

    <Fact>
    Public Sub FullOptionShowsProductIdAndRefusesAWrongKey()
        Dim frm = ShowReg()
        Assert.True(frm.optDemo.Checked)
        ' Choosing the full version raises exactly one prompt and enables the key boxes.
        Assert.Equal({"please enter the activation key"}, Ui.Closing(Sub() frm.optFull.Checked = True))
        Assert.True(frm.TextBox1.Enabled)
        Assert.StartsWith(frm.GetPID(), frm.txtProduct.Text)
        ' The product field holds the ID and more than four further characters: with a
        ' 10-character ID the field must be at least 15 characters long.
        Assert.True(frm.txtProduct.Text.Length > frm.GetPID().Length + 4)
        For Each box In {frm.TextBox1, frm.TextBox2, frm.TextBox3, frm.TextBox4}
            ' The same 8-character text goes into all four key boxes, which Next refuses with one
            ' message.
            box.Text = "0123abcd"
        Next
        Assert.Equal({"Please check the Activation Key"}, Ui.Closing(Sub() frm.cmdNext.PerformClick()))
        ' A refused key leaves no pass file behind.
        Assert.False(File.Exists(frm.App_Path() & "CCNAV12.2_Des\user\PassFile.enc"))
        frm.optDemo.Checked = True
        Assert.False(frm.TextBox1.Enabled)
        ' Going back to demo disables the key box and empties both it and the product field; the
        ' joined text is empty only if both are.
        Assert.Equal("", frm.TextBox1.Text & frm.txtProduct.Text)
    End Sub

    <Fact>
    Public Sub ForgedPassFileIsRefusedOnLoad()
        ' The form is created but not shown, so the forged pass file is in place before its Load
        ' runs.
        Dim frm As New Registration.frmReg
        ' App_Path ends in a backslash, since other lines join it by plain concatenation; it is
        ' trimmed before Path.Combine adds its own separator.
        Dim pass = Path.Combine(frm.App_Path().TrimEnd("\"c), "CCNAV12.2_Des", "user", "PassFile.enc")
        Directory.CreateDirectory(Path.GetDirectoryName(pass))
        ' Content that is not a key makes Load report a key file error and stay on demo.
        File.WriteAllText(pass, "forged")
        Try
            Assert.Equal({"Key file error.Please contact support for assistance"}, Ui.Closing(Sub() frm.Show()))
            Assert.True(frm.optDemo.Checked)
        Finally
            ' The forged file is removed even when an assertion fails, because ShowReg in other
            ' tests expects a load with no message box.
            File.Delete(pass)
        End Try
    End Sub

    <Fact>
    Public Sub PurchaseDeclinedGoesBackToDemo()
        Dim frm = ShowReg()
        ' Choosing purchase asks one question; answering No must return the options to demo.
        Assert.StartsWith("You will be now directed to vendor.example", Ui.Closing(Sub() frm.optPurchase.Checked = True, Ui.Press(DialogResult.No)).Single())
        Assert.True(frm.optDemo.Checked)
    End Sub

    <Fact>
    Public Sub RequestActivationKeyShowsTheProductId()
        Dim frm = ShowReg()
        Dim id = frm.GetProdID()
        ' The outcome depends on the network: with one, the request page is written with the
        ' product ID and frmEmail opens; without, a Yes answer opens frmPrint showing the ID.
        If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            frm.cmdActivate.PerformClick()
            ' The key server can't be had: the request page gets the product ID and opens.
            Assert.Contains("""productid"" value=" & id & " size=""30""", File.ReadAllText(frm.App_Path() & "OnlineActivation.html"))
            Dim email = Application.OpenForms.OfType(Of Registration.frmEmail)().Single()
            ' frmEmail refuses full-version activation until a key has been requested.
            Assert.Equal({"Please request for the activation key first using above form"}, Ui.Closing(Sub() email.cmdActFullVer.PerformClick()))
        Else
            Ui.Closing(Sub() frm.cmdActivate.PerformClick(), Ui.Press(DialogResult.Yes))
            Assert.Equal(id, Application.OpenForms.OfType(Of Registration.frmPrint)().Single().lblPid.Text)
        End If
        ' Either way frmReg hides itself.
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub PrintToFileChecksTheFieldsAndWritesProductCode()
        ' frmPrint is shown on its own, and its product ID label is set by hand below.
        Dim frm As New Registration.frmPrint
        frm.Show()
        Dim file = frm.App_Path() & "User\ProductCode.txt"
        Directory.CreateDirectory(Path.Combine(frm.App_Path().TrimEnd("\"c), "User"))
        ' Any earlier output is removed so that the Exists and content checks see only this run.
        IO.File.Delete(file)
        frm.lblPid.Text = "PID42"
        Dim texts As New List(Of String)
        ' Each pair (order reference, e-mail) breaks one rule: empty, all one character, a space,
        ' empty e-mail, a doubled @. The clicks' messages are collected in order, so the check
        ' below also proves that each refusal raised exactly one box.
        For Each fields In {({"", "a@b.example"}), ({"7777", "a@b.example"}), ({"ORD 1", "a@b.example"}), ({"ORD-1", ""}), ({"ORD-1", "a@@b.example"})}
            frm.TextBox1.Text = fields(0)
            frm.TextBox2.Text = fields(1)
            texts.AddRange(Ui.Closing(Sub() frm.cmdPrintFile.PerformClick()))
        Next
        Assert.Equal({"Please enter the Order reference Number", "All characters in Order Reference Number cannot be same", "Please check the Order Reference Number", "Please enter the E-mail id", "Please check the E-mail id"}, texts)
        ' None of the refused clicks wrote the file.
        Assert.False(IO.File.Exists(file))
        ' TextBox1 still holds "ORD-1" from the last pair, so only the e-mail needs fixing.
        frm.TextBox2.Text = "user@mail.example"
        ' Success shows one message, which is answered No.
        Assert.StartsWith("Details written to file", Ui.Closing(Sub() frm.cmdPrintFile.PerformClick(), Ui.Press(DialogResult.No)).Single())
        Assert.Contains("E-mail ID:user@mail.example" & vbCrLf & "Order Reference Number:ORD-1" & vbCrLf & "Product ID:PID42", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Dim frm = ShowReg()
        Assert.Empty(Ui.Closing(Sub() frm.cmdExit.PerformClick()))
        ' DoEvents lets the close be processed before visibility is checked.
        Application.DoEvents()
        Assert.False(frm.Visible)
    End Sub
End Class
