Imports System.IO
Imports Xunit

' The jobs of frmReg, frmEmail and frmPrint, run through their own buttons and options. Their message boxes are
' modal: a Boxes object answers each one from a timer that ticks inside the box's loop, and notes its title.
Public Class FormTests
    Private Class Boxes
        Implements IDisposable
        Public ReadOnly Titles As New List(Of String)
        Private ReadOnly answered As New HashSet(Of Form)
        Private ReadOnly timer As New Timer With {.Interval = 50}

        Public Sub New(answer As String)
            AddHandler timer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        If answered.Add(box) Then
                            Titles.Add(box.Text)
                            Dim buttons = box.Controls.OfType(Of Button)()
                            Dim button = If(buttons.FirstOrDefault(Function(b) b.Text = answer), buttons.First())
                            button.PerformClick()
                        End If
                    Next
                End Sub
            timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class

    Private Shared Function ShowReg(boxes As Boxes) As Registration.frmReg
        Dim frm As New Registration.frmReg
        frm.Show()
        Assert.Empty(boxes.Titles)
        Return frm
    End Function

    <Fact>
    Public Sub FullOptionShowsProductIdAndRefusesAWrongKey()
        Using boxes As New Boxes("OK")
            Dim frm = ShowReg(boxes)
            Assert.True(frm.optDemo.Checked)
            frm.optFull.Checked = True
            Assert.Equal({"Activate Full version"}, boxes.Titles)
            Assert.True(frm.TextBox1.Enabled)
            Assert.StartsWith(frm.GetPID(), frm.txtProduct.Text)
            Assert.True(frm.txtProduct.Text.Length > frm.GetPID().Length + 4)
            For Each box In {frm.TextBox1, frm.TextBox2, frm.TextBox3, frm.TextBox4}
                box.Text = "0123abcd"
            Next
            frm.cmdNext.PerformClick()
            Assert.Equal("Activation key Error", boxes.Titles.Last())
            Assert.False(File.Exists(frm.App_Path() & "CCNAV12.2_Des\user\PassFile.enc"))
            frm.optDemo.Checked = True
            Assert.False(frm.TextBox1.Enabled)
            Assert.Equal("", frm.TextBox1.Text & frm.txtProduct.Text)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ForgedPassFileIsRefusedOnLoad()
        Dim frm As New Registration.frmReg
        Dim pass = Path.Combine(frm.App_Path().TrimEnd("\"c), "CCNAV12.2_Des", "user", "PassFile.enc")
        Directory.CreateDirectory(Path.GetDirectoryName(pass))
        File.WriteAllText(pass, "forged")
        Try
            Using boxes As New Boxes("OK")
                frm.Show()
                Assert.Equal({"Key File Error"}, boxes.Titles)
                Assert.True(frm.optDemo.Checked)
                frm.Dispose()
            End Using
        Finally
            File.Delete(pass)
        End Try
    End Sub

    <Fact>
    Public Sub PurchaseDeclinedGoesBackToDemo()
        Using boxes As New Boxes("No")
            Dim frm = ShowReg(boxes)
            frm.optPurchase.Checked = True
            Assert.Equal({"Purchase Full Version"}, boxes.Titles)
            Assert.True(frm.optDemo.Checked)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RequestActivationKeyShowsTheProductId()
        Using boxes As New Boxes("Yes")
            Dim frm = ShowReg(boxes)
            Dim id = frm.GetProdID()
            frm.cmdActivate.PerformClick()
            Dim forms = Application.OpenForms.Cast(Of Form)().ToList()
            If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                ' The key server can't be had: the request page gets the product ID and opens.
                Assert.Contains("""productid"" value=" & id & " size=""30""", File.ReadAllText(frm.App_Path() & "OnlineActivation.html"))
                Dim email = forms.OfType(Of Registration.frmEmail)().Single()
                email.cmdActFullVer.PerformClick()
                Assert.Equal("Activation Key Not Requested", boxes.Titles.Last())
            Else
                Assert.Equal(id, forms.OfType(Of Registration.frmPrint)().Single().lblPid.Text)
            End If
            Assert.False(frm.Visible)
            For Each f In forms
                f.Dispose()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PrintToFileChecksTheFieldsAndWritesProductCode()
        Using boxes As New Boxes("No")
            Dim frm As New Registration.frmPrint
            frm.Show()
            Dim file = frm.App_Path() & "User\ProductCode.txt"
            Directory.CreateDirectory(Path.Combine(frm.App_Path().TrimEnd("\"c), "User"))
            IO.File.Delete(file)
            frm.lblPid.Text = "PID42"
            For Each fields In {({"", "a@b.example"}), ({"7777", "a@b.example"}), ({"ORD 1", "a@b.example"}), ({"ORD-1", ""}), ({"ORD-1", "a@@b.example"})}
                frm.TextBox1.Text = fields(0)
                frm.TextBox2.Text = fields(1)
                frm.cmdPrintFile.PerformClick()
            Next
            Assert.Equal({"Enter Order Reference Number", "Invalid order Reference Number", "Invalid Order Reference Number", "Enter E-mail id", "Invalid E-mail id"}, boxes.Titles)
            Assert.False(IO.File.Exists(file))
            frm.TextBox2.Text = "user@mail.example"
            frm.cmdPrintFile.PerformClick()
            Assert.Equal("Print To File", boxes.Titles.Last())
            Dim text = IO.File.ReadAllText(file)
            Assert.Contains("E-mail ID:user@mail.example" & vbCrLf & "Order Reference Number:ORD-1" & vbCrLf & "Product ID:PID42", text)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Using boxes As New Boxes("OK")
            Dim frm = ShowReg(boxes)
            frm.cmdExit.PerformClick()
            Application.DoEvents()
            Assert.False(frm.Visible)
        End Using
    End Sub
End Class
