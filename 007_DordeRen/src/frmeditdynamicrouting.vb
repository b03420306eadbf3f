' Shows and edits the dynamic routing setup of the current device for the one protocol given at
' construction ("RIP", "OSPF", "EIGRP" or "BGP"). It reads stored networks, neighbors and
' interface names through the shared OleDb connection con and fills the matching tab. Load and
' Activated both call the fetch routines: functoret_devindex maps the device name in deviceused to
' its row index, and functoret_netnum masks each stored address down to a network number. Add
' buttons disable the form's buttons, set the shared flag gblnaddnetclose and open a child form
' with the protocol and a number, and a user close is cancelled while that flag is set. Delete
' buttons place a command in the shared prompt and query_rec values and call multicmdlevelcheck2,
' and choosing RIP version 2 is also checked against the lab's expected answers.
Imports System.Data.OleDb

Imports DordeRen.modciscocp
''' <summary>
''' One form instance serves one protocol; the four fields hold that protocol and the numbers last
''' handed to a child form.
''' </summary>
Public Class frmeditdynamicrouting
    ''' <summary>
    ''' Compared against exactly "RIP", "OSPF", "EIGRP" and "BGP"; any other value loads no networks
    ''' and leaves every tab page's enabled state unchanged.
    ''' </summary>
    Dim strprotsel As String
    ''' <summary>
    ''' RIP version passed to frmaddnetwork: 0 for the default and version 1 buttons, 2 for version
    ''' 2.
    ''' </summary>
    Dim intversno As Integer
    ''' <summary>
    ''' OSPF process id; the add handler only lets 1 through.
    ''' </summary>
    Dim intprocid As Integer
    ''' <summary>
    ''' Autonomous system number, filled from the EIGRP box or the BGP box depending on which add
    ''' button was used.
    ''' </summary>
    Dim intausysno As Integer
    ''' <summary>
    ''' The protocol must be stored here, before Load runs, because Load, Activated and
    ''' enabledisabletabs all branch on it.
    ''' </summary>
    Public Sub New(ByVal strprot As String)
        InitializeComponent()
        strprotsel = strprot
    End Sub

    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butripadd_Click(sender As System.Object, e As System.EventArgs) Handles butripadd.Click

        If rdoripdefault.Checked = True Then
            intversno = 0
        ElseIf rdoripvers1.Checked = True Then
            intversno = 0
        ElseIf rdoripvers2.Checked = True Then
            ' Selecting version 2 also counts as typing "version 2", so it is matched against the
            ' lab's expected answers before the child form opens.
            intversno = 2
            Dim strcmdtyped As String
            strcmdtyped = "version 2"
            Call checkfor_userans(strcmdtyped)

        End If
        ' While gblnaddnetclose is true, FormClosing cancels user closes and Activated skips
        ' re-enabling the buttons, so the form stays locked until the flag is false again.
        gblnaddnetclose = True
        butripadd.Enabled = False
        butripdelete.Enabled = False
        butok.Enabled = False
        butcancel.Enabled = False
        buteigrpadd.Enabled = False
        buteigrpdelete.Enabled = False
        butospfadd.Enabled = False
        butospfdelete.Enabled = False
        ' Show is modeless and returns at once; the disabled buttons and the flag are what keep
        ' the user from acting on this form meanwhile.
        Dim frmeditnetaddnt As New frmaddnetwork(strprotsel, intversno)
        frmeditnetaddnt.Show()

    End Sub
    ''' <summary>
    ''' Flags each expected answer for this lab and device whose command equals strcmdtyped, then
    ''' checks for completion. Example: with three expected rows and one matching "version 2", that
    ''' row is updated and checkfor_corans compares 3 with the flagged count.
    ''' </summary>
    Private Sub checkfor_userans(ByVal strcmdtyped As String)
        Dim strcmdtext, strstrterm As String

        ' Reset on every call so gblnlabsuccess can only be true when this call is the one that
        ' completed the lab.
        gblnlabsuccess = False

        ' The lab index is concatenated as a number while the device name is bound; OleDb
        ' parameters are positional, so AddWithValue calls must follow the order of the ? marks.
        Dim cmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim r As OleDbDataReader = cmd.ExecuteReader
        While r.Read = True
            ' From the comparisons below, column 1 holds the device name and column 3 the expected
            ' command.
            strstrterm = r.Item(1)
            strcmdtext = r.Item(3)

            If strstrterm = deviceused Then
                If strcmdtyped = strcmdtext Then
                    Dim cmd1 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmd1.Parameters.AddWithValue("@corans", If(strcmdtext, ""))
                    cmd1.ExecuteNonQuery()

                    ' Completion is tested right after each flagging update, so the answers table
                    ' is updated on the row that finishes the set.
                    If checkfor_corans() = True Then
                        Call update_labanswerstable()
                    End If

                End If
            End If


        End While
        r.Close()

    End Sub
    ''' <summary>
    ''' Returns true when the number of expected rows for this lab and device equals the number
    ''' already flagged by the user; with no rows at all, 0 equals 0 and the result is true.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim result As Boolean


        Dim cmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim r As OleDbDataReader = cmd.ExecuteReader
        r.Read()

        Dim intcorans As Integer = r.Item(0)
        r.Close()

        ' In Access SQL, yes and the true written by checkfor_userans are the same Boolean value,
        ' so this counts those flagged rows.
        Dim cmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim r1 As OleDbDataReader = cmd1.ExecuteReader
        r1.Read()
        Dim intuserans As Integer = r1.Item(0)
        r1.Close()

        If intcorans = intuserans Then
            result = True
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Marks the lab as passed for this device only on its first completion. With no row found,
    ''' blnanslabsuc stays False, so gblnlabsuccess is still set and the update simply affects
    ''' nothing.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim cmd2 As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd2.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim r2 As OleDbDataReader = cmd2.ExecuteReader
        Dim blnanslabsuc As Boolean

        If r2.HasRows Then
            r2.Read()
            blnanslabsuc = r2.Item(0)
        End If
        r2.Close()
        ' A lab already marked passed leaves gblnlabsuccess at the False set by checkfor_userans.
        If blnanslabsuc = False Then
            gblnlabsuccess = True
            Dim cmd1 As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmd1.ExecuteNonQuery()
        End If

    End Sub

  
    ''' <summary>
    ''' Runs each time the form regains focus, such as when a child form closes, so all network
    ''' boxes and lists are cleared and refilled from storage to show what the child changed.
    ''' </summary>
    Private Sub frmeditdynamicrouting_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        txtripnetwork.Text = ""
        txteigrpnetwork.Text = ""
        txtospfnetwork.Text = ""
        lstbgpneighlist.Items.Clear()
        lstbgpnetworklist.Items.Clear()

        ' This is the only place the BGP buttons are re-enabled along with the others.
        If gblnaddnetclose = False Then
            butripadd.Enabled = True
            butripdelete.Enabled = True
            butok.Enabled = True
            butcancel.Enabled = True
            buteigrpadd.Enabled = True
            buteigrpdelete.Enabled = True
            butospfadd.Enabled = True
            butospfdelete.Enabled = True
            butbgpnetwadd.Enabled = True
            butbgpnetwdel.Enabled = True
            butbgpnegadd.Enabled = True
            butbgpnegdelete.Enabled = True
        End If
        ' Tab indexes run RIP 0, OSPF 1, EIGRP 2, BGP 3, matching the pages enabled by
        ' enabledisabletabs.
        If strprotsel = "RIP" Then
            chkenrip.Checked = True
            Dim strtmpprot As String
            strtmpprot = "r"
            Call fetch_networklist_forrip(strtmpprot)
            TabControl1.SelectedTab = TabControl1.TabPages.Item(0)

        ElseIf strprotsel = "OSPF" Then
            Dim strtmpprot As String
            strtmpprot = "o"
            TabControl1.SelectedTab = TabControl1.TabPages.Item(1)
            Call fetch_networklist_forospf()

        ElseIf strprotsel = "EIGRP" Then
            TabControl1.SelectedTab = TabControl1.TabPages.Item(2)
            Dim strtmpprot As String
            strtmpprot = "e"
            Call fetch_networklist_foreigrp()
        ElseIf strprotsel = "BGP" Then
            TabControl1.SelectedTab = TabControl1.TabPages.Item(3)
            Dim strtmpprot As String
            strtmpprot = "b"
            Call fetch_networklist_forbgp()
            Call fetch_bgpneighborlist()
        End If
    End Sub


    ''' <summary>
    ''' Only user-initiated closes are examined; closes from other causes go through unchanged.
    ''' </summary>
    Private Sub frmeditdynamicrouting_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim blncheckclosing As Boolean
        blncheckclosing = e.Cancel
        If e.CloseReason = CloseReason.UserClosing Then
            ' With no child form pending, blnbutendis is cleared and e.Cancel keeps its incoming
            ' value, so the close proceeds.
            If gblnaddnetclose = False Then
                blnbutendis = False

                blncheckclosing = False

            Else
                blncheckclosing = True
                ' Cancelling here keeps this form open while the child form opened by an add
                ' button is still running.
                e.Cancel = blncheckclosing

            End If
        End If
    End Sub

    ''' <summary>
    ''' Load runs before the first Activated, so on first display the networks are fetched here and
    ''' then cleared and fetched again there.
    ''' </summary>
    Private Sub frmeditdynamicrouting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Cleared at load so a flag left true elsewhere does not lock this new form's buttons or
        ' block closing.
        gblnaddnetclose = False
        ' The interface grid is filled only here, not on Activated.
        Call fetch_interfacelist()
        txtripnetwork.Text = ""

        If strprotsel = "RIP" Then
            chkenrip.Checked = True
            Dim strtmpprot As String
            strtmpprot = "r"
            Call fetch_networklist_forrip(strtmpprot)
        ElseIf strprotsel = "EIGRP" Then
            Dim strtmpprot As String
            strtmpprot = "e"
            Call fetch_networklist_foreigrp()
        ElseIf strprotsel = "OSPF" Then
            Dim strtmpprot As String
            strtmpprot = "o"
            Call fetch_networklist_forospf()
        ElseIf strprotsel = "BGP" Then
            Dim strtmpprot As String
            strtmpprot = "b"
            Call fetch_networklist_forbgp()
            Call fetch_bgpneighborlist()
        End If
        Call enabledisabletabs()
    End Sub
    ''' <summary>
    ''' Enables exactly one tab page for each known protocol, in the order RIP, OSPF, EIGRP, BGP.
    ''' </summary>
    Private Sub enabledisabletabs()
        If strprotsel = "RIP" Then
            TabPage1.Enabled = True
            TabPage2.Enabled = False
            TabPage3.Enabled = False
            TabPage4.Enabled = False
        ElseIf strprotsel = "OSPF" Then
            TabPage1.Enabled = False
            TabPage2.Enabled = True
            TabPage3.Enabled = False
            TabPage4.Enabled = False
        ElseIf strprotsel = "EIGRP" Then
            TabPage1.Enabled = False
            TabPage2.Enabled = False
            TabPage3.Enabled = True
            TabPage4.Enabled = False
        ElseIf strprotsel = "BGP" Then
            TabPage1.Enabled = False
            TabPage2.Enabled = False
            TabPage3.Enabled = False
            TabPage4.Enabled = True
        End If
    End Sub
  
    ''' <summary>
    ''' Lists the device's interfaces from riptbl; column 2 of each row is passed through
    ''' functocheck_waninterfaces before display.
    ''' </summary>
    Private Sub fetch_interfacelist()
        Dim intdevind, indexrow As Integer
        Dim strintname As String = ""

        intdevind = functoret_devindex()
        dgripinterfacelist.Rows.Clear()
        Dim cmd As New OleDbCommand("select * from " & riptbl & " where ref=" & intdevind, con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        While r.Read()
            ' indexrow starts at 0 and the grid was just cleared, so indexrow always points at the
            ' row added on this pass.
            dgripinterfacelist.Rows.Add()
            strintname = r.Item(2)
            strintname = functocheck_waninterfaces(strintname)
            dgripinterfacelist.Rows(indexrow).Cells(0).Value = strintname
            indexrow = indexrow + 1
        End While
        r.Close()

    End Sub

    ''' <summary>
    ''' Appends to txtripnetwork, so the caller must clear it first; Load and Activated both do.
    ''' </summary>
    Private Sub fetch_networklist_forrip(ByVal strtmpprot As String)
        Dim strnetadd, strtmpnet As String
        Dim inttmpnetadd As String
        Dim inttmpmaskadd As String
        Dim intdevind As Integer

        strnetadd = ""
        strtmpnet = ""
        intdevind = functoret_devindex()
        ' The radio buttons follow versno, a value held outside this form; any value other than 0
        ' or 2 leaves them as they are.
        If versno = 0 Then
            rdoripdefault.Checked = True
        ElseIf versno = 2 Then
            rdoripvers2.Checked = True
        End If

        Dim cmd As New OleDbCommand("select ip,mask from " & riptbl & " where ref=" & intdevind & " and nw_protocol='r'", con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        While r.Read
            inttmpnetadd = r.Item(0)
            inttmpmaskadd = r.Item(1)
            strnetadd = functoret_netnum(inttmpnetadd, inttmpmaskadd)
            If strnetadd <> strtmpnet Then
                txtripnetwork.Text = txtripnetwork.Text & strnetadd & vbNewLine
            End If

            strtmpnet = strnetadd
        End While
        r.Close()
    End Sub
    ''' <summary>
    ''' The AS number box is set only when the device has EIGRP rows; fetch_easnum returns 0 when
    ''' eigrp_asnum has no row, so the box then shows 0.
    ''' </summary>
    Private Sub fetch_networklist_foreigrp()
        Dim strnetadd, strtmpnet As String
        Dim inttmpnetadd As String
        Dim inttmpmaskadd As String
        Dim intdevind As Integer

        strnetadd = ""
        strtmpnet = ""
        intdevind = functoret_devindex()
        Dim cmd As New OleDbCommand("select ip,mask from " & eiiptbl & " where ref=" & intdevind & " and nw_protocol='e'", con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        If r.HasRows Then
            Dim intassysnum As Integer = fetch_easnum(intdevind)
            txtautosysnum.Text = intassysnum
            While r.Read
                inttmpnetadd = r.Item(0)
                inttmpmaskadd = r.Item(1)
                strnetadd = functoret_netnum(inttmpnetadd, inttmpmaskadd)
                If strnetadd <> strtmpnet Then
                    txteigrpnetwork.Text = txteigrpnetwork.Text & strnetadd & vbNewLine
                End If

                strtmpnet = strnetadd
            End While
        End If
        r.Close()
    End Sub
    ''' <summary>
    ''' The AS number box is overwritten on every row, so it ends with the last row's as_number;
    ''' networks go into a list box, unlike the other protocols' text boxes.
    ''' </summary>
    Private Sub fetch_networklist_forbgp()
        Dim strnetadd, strtmpnet As String
        Dim inttmpnetadd As String
        Dim inttmpmaskadd As String
        Dim intdevind As Integer

        strnetadd = ""
        strtmpnet = ""
        intdevind = functoret_devindex()
        Dim cmd As New OleDbCommand("select ip_add,mask_add,as_number from " & bgpiptbl & " where ref=" & intdevind & " and nw_protocol='b'", con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        If r.HasRows Then
            While r.Read
                inttmpnetadd = r.Item(0)
                inttmpmaskadd = r.Item(1)
                strnetadd = functoret_netnum(inttmpnetadd, inttmpmaskadd)
                Dim intassysnum As Integer = r.Item(2)
                txtbgpasnumber.Text = intassysnum
                If strnetadd <> strtmpnet Then
                    lstbgpnetworklist.Items.Add(strnetadd)
                End If

                strtmpnet = strnetadd
            End While
        End If
        r.Close()
    End Sub
    ''' <summary>
    ''' Neighbor addresses are taken from column 0; rows holding "UA" there are not shown.
    ''' </summary>
    Private Sub fetch_bgpneighborlist()
        Dim intdevind As Integer
        Dim strneighip As String
        intdevind = functoret_devindex()
        lstbgpneighlist.Items.Clear()
        Dim cmd As New OleDbCommand("select * from bgp_negtbl where ref=" & intdevind, con)
        Dim r As OleDbDataReader = cmd.ExecuteReader()
        While r.Read()
            strneighip = r.Item(0)
            If strneighip <> "UA" Then
                lstbgpneighlist.Items.Add(r.Item(0))
            End If
        End While
        r.Close()
    End Sub
    ''' <summary>
    ''' Returns column 1 of the first eigrp_asnum row for the device, or 0 when there is none.
    ''' </summary>
    Private Function fetch_easnum(ByVal devid As Integer) As Integer
        Dim intassysno As Integer
        Dim cmd1 As New OleDbCommand("select * from eigrp_asnum where dev_no=" & devid, con)
        Dim r1 As OleDbDataReader = cmd1.ExecuteReader()
        If r1.HasRows Then
            r1.Read()
            intassysno = r1.Item(1)
        End If
        r1.Close()
        Return intassysno
    End Function
    Private Sub fetch_networklist_forospf()
        Dim strnetadd, strtmpnet As String
        Dim inttmpnetadd As String
        Dim inttmpmaskadd As String
        Dim intdevind As Integer

        strnetadd = ""
        strtmpnet = ""
        intdevind = functoret_devindex()
        Dim cmd As New OleDbCommand("select ip,mask from " & osiptbl & " where ref=" & intdevind & " and nw_protocol='o'", con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        If r.HasRows Then
            ' The process id box is set to 1 whenever OSPF rows exist; the id is not read from
            ' storage.
            txtospfprocid.Text = 1
            While r.Read
                inttmpnetadd = r.Item(0)
                inttmpmaskadd = r.Item(1)
                strnetadd = functoret_netnum(inttmpnetadd, inttmpmaskadd)
                If strnetadd <> strtmpnet Then
                    txtospfnetwork.Text = txtospfnetwork.Text & strnetadd & vbNewLine
                End If

                strtmpnet = strnetadd
            End While
        End If
        r.Close()
    End Sub
    Private Function functoret_netnum(ByVal stripadd As String, ByVal strmaskadd As String) As String
        Dim tmpipadd() As String
        Dim netwname As String = ""
        Dim ipmaskadd() As String
        Dim netnum(3) As String

        tmpipadd = Split(stripadd, ".")
        ipmaskadd = Split(strmaskadd, ".")

        If UBound(tmpipadd) = 3 Then
            For i As Integer = 0 To UBound(tmpipadd)
                netnum(i) = CLng(tmpipadd(i)) And CLng(ipmaskadd(i))
            Next
            netwname = netnum(0) & "." & netnum(1) & "." & netnum(2) & "." & netnum(3)
        End If

        Return netwname
    End Function
    ''' <summary>
    ''' Returns column 0 of the first device row whose dev_name equals deviceused, or 0 when none
    ''' matches, which makes the callers query ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim intdevid As Integer
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim r As OleDbDataReader = cmd.ExecuteReader()
        If r.HasRows Then
            r.Read()
            intdevid = r.Item(0)
        End If
        r.Close()
        Return intdevid
    End Function

    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click
        Me.Close()
    End Sub

 
    ''' <summary>
    ''' prompt and query_rec are set before multicmdlevelcheck2 is called, because the call takes no
    ''' arguments.
    ''' </summary>
    Private Sub butripdelete_Click(sender As Object, e As EventArgs) Handles butripdelete.Click
        If txtripnetwork.Text <> "" Then
            Dim vbmsgans As DialogResult
            vbmsgans = MessageBox.Show("Do you want to delete the network list?", "Calranex CP", MessageBoxButtons.YesNo)
            If vbmsgans = vbYes Then
                prompt = "(config)#"
                query_rec = "no router rip"
                Call multicmdlevelcheck2()
                ' Only the text box is cleared here; Activated refills it from storage later.
                txtripnetwork.Text = ""
            End If
        Else
            MsgBox("Network doesn't exist", , "CYDEVEX")
        End If

    End Sub

    ''' <summary>
    ''' IsNumeric accepts forms such as "1.5", which the Integer assignment at 458 rounds to 2; a
    ''' value too large for Integer makes that assignment throw.
    ''' </summary>
    Private Sub buteigrpadd_Click(sender As Object, e As EventArgs) Handles buteigrpadd.Click
        If txtautosysnum.Text = "" Then
            MsgBox("Please enter the EIGRP Autonomous System Number", , "CYDEVEX")
            txtautosysnum.Focus()
            Exit Sub
        Else
            If IsNumeric(txtautosysnum.Text) = False Then
                MsgBox("Enter valid EIGRP Autonomous System Number,Numeric only", , "CYDEVEX")
                txtautosysnum.Text = ""
                txtautosysnum.Focus()
                Exit Sub
            End If
        End If
        intausysno = txtautosysnum.Text
        gblnaddnetclose = True
        butripadd.Enabled = False
        butripdelete.Enabled = False
        butok.Enabled = False
        butcancel.Enabled = False
        buteigrpadd.Enabled = False
        buteigrpdelete.Enabled = False
        butospfadd.Enabled = False
        butospfdelete.Enabled = False
        Dim frmeditnetaddnt As New frmaddnetwork(strprotsel, intausysno)
        frmeditnetaddnt.Show()
    End Sub

    ''' <summary>
    ''' Besides being numeric, the id must have a Val of exactly 1, so "1.0" passes and "2" is
    ''' rejected.
    ''' </summary>
    Private Sub butospfadd_Click(sender As Object, e As EventArgs) Handles butospfadd.Click
        If txtospfprocid.Text = "" Then
            MsgBox("Enter the OSPF Process Id", , "CYDEVEX")
            txtospfprocid.Focus()
            Exit Sub
        Else
            If IsNumeric(txtospfprocid.Text) = False Then
                MsgBox("Enter valid ospf process id, Numeric only", , "CYDEVEX")
                txtospfprocid.Text = ""
                txtospfprocid.Focus()
                Exit Sub
            End If
            If Val(txtospfprocid.Text) > 1 Or Val(txtospfprocid.Text) < 1 Then
                MsgBox("Only process id 1 is supported", , "CYDEVEX")
                txtospfprocid.Text = ""
                txtospfprocid.Focus()
                Exit Sub
            End If
        End If
        intprocid = txtospfprocid.Text
        gblnaddnetclose = True
        butripadd.Enabled = False
        butripdelete.Enabled = False
        butok.Enabled = False
        butcancel.Enabled = False
        buteigrpadd.Enabled = False
        buteigrpdelete.Enabled = False
        butospfadd.Enabled = False
        butospfdelete.Enabled = False
        Dim frmeditnetaddnt As New frmaddnetwork(strprotsel, intprocid)
        frmeditnetaddnt.Show()
    End Sub

    Private Sub butospfdelete_Click(sender As Object, e As EventArgs) Handles butospfdelete.Click
        If txtospfnetwork.Text <> "" Then
            Dim vbmsgans As DialogResult
            vbmsgans = MessageBox.Show("Do you want to delete the network list?", "Calranex CP", MessageBoxButtons.YesNo)
            If vbmsgans = vbYes Then
                prompt = "(config)#"
                ' Process id 1 is fixed here, matching the only id the add handler accepts.
                query_rec = "no router ospf 1"
                Call multicmdlevelcheck2()
                txtospfnetwork.Text = ""
            End If
        Else
            MsgBox("Network doesn't exist", , "CYDEVEX")
        End If
    End Sub

    Private Sub buteigrpdelete_Click(sender As Object, e As EventArgs) Handles buteigrpdelete.Click
        If txteigrpnetwork.Text <> "" Then
            Dim vbmsgans As DialogResult
            vbmsgans = MessageBox.Show("Do you want to delete the network list?", "Calranex CP", MessageBoxButtons.YesNo)
            If vbmsgans = vbYes Then
                prompt = "(config)#"
                ' The AS number is used as typed in the box, without the checks the add handler
                ' makes.
                query_rec = "no router eigrp " & txtautosysnum.Text
                Call multicmdlevelcheck2()
                txteigrpnetwork.Text = ""
            End If
        Else
            MsgBox("Network doesn't exist", , "CYDEVEX")
        End If
    End Sub

    ''' <summary>
    ''' This add path also disables the four BGP buttons, which only Activated turns back on.
    ''' </summary>
    Private Sub butbgpnetwadd_Click(sender As Object, e As EventArgs) Handles butbgpnetwadd.Click
        If txtbgpasnumber.Text = "" Then
            MsgBox("Please enter the bgp Autonomous System Number", , "CYDEVEX")
            txtbgpasnumber.Focus()
            Exit Sub
        Else
            If IsNumeric(txtbgpasnumber.Text) = False Then
                MsgBox("Enter valid BGP Autonomous System Number,Numeric only", , "CYDEVEX")
                txtbgpasnumber.Text = ""
                txtbgpasnumber.Focus()
                Exit Sub
            End If
        End If
        intausysno = txtbgpasnumber.Text
        gblnaddnetclose = True
        butripadd.Enabled = False
        butripdelete.Enabled = False
        butok.Enabled = False
        butcancel.Enabled = False
        buteigrpadd.Enabled = False
        buteigrpdelete.Enabled = False
        butospfadd.Enabled = False
        butospfdelete.Enabled = False
        butbgpnetwadd.Enabled = False
        butbgpnetwdel.Enabled = False
        butbgpnegadd.Enabled = False
        butbgpnegdelete.Enabled = False
        Dim frmeditnetaddnt As New frmaddnetwork(strprotsel, intausysno)
        frmeditnetaddnt.Show()

    End Sub

    ''' <summary>
    ''' Same AS validation as the network add, but it opens frmbgpaddneighbor instead of
    ''' frmaddnetwork.
    ''' </summary>
    Private Sub butbgpnegadd_Click(sender As Object, e As EventArgs) Handles butbgpnegadd.Click
        If txtbgpasnumber.Text = "" Then
            MsgBox("Please enter the bgp Autonomous System Number", , "CYDEVEX")
            txtbgpasnumber.Focus()
            Exit Sub
        Else
            If IsNumeric(txtbgpasnumber.Text) = False Then
                MsgBox("Enter valid BGP Autonomous System Number,Numeric only", , "CYDEVEX")
                txtbgpasnumber.Text = ""
                txtbgpasnumber.Focus()
                Exit Sub
            End If
        End If
        intausysno = txtbgpasnumber.Text
        gblnaddnetclose = True
        butripadd.Enabled = False
        butripdelete.Enabled = False
        butok.Enabled = False
        butcancel.Enabled = False
        buteigrpadd.Enabled = False
        buteigrpdelete.Enabled = False
        butospfadd.Enabled = False
        butospfdelete.Enabled = False
        butbgpnetwadd.Enabled = False
        butbgpnetwdel.Enabled = False
        butbgpnegadd.Enabled = False
        butbgpnegdelete.Enabled = False
        Dim frmeditbgpaddnegh As New frmbgpaddneighbor(strprotsel, intausysno)
        frmeditbgpaddnegh.Show()
    End Sub

    ''' <summary>
    ''' Runs once per listed network; each pass checks the AS number, removes the last list item and
    ''' sends "no router bgp" with that number. Example: three networks give three removals and
    ''' three commands. If a check fails midway, items removed on earlier passes stay removed.
    ''' </summary>
    Private Sub butbgpnetwdel_Click(sender As Object, e As EventArgs) Handles butbgpnetwdel.Click
        If lstbgpnetworklist.Items.Count > 0 Then
            For inti = 0 To lstbgpnetworklist.Items.Count - 1
                If txtbgpasnumber.Text <> "" Then
                    Dim blnchknumber As Boolean = checkautonomous_number()
                    If blnchknumber = False Then
                        MsgBox("BGP Autonomous System Number doesn't exist enter correct AS number", , "CYDEVEX")
                        txtbgpasnumber.Focus()
                        Exit Sub
                    Else
                        lstbgpnetworklist.Items.RemoveAt(lstbgpnetworklist.Items.Count - 1)
                        prompt = "(config)#"
                        query_rec = "no router bgp " & txtbgpasnumber.Text
                        Call multicmdlevelcheck2()
                    End If
                Else
                    MsgBox("Enter BGP autonomous system number")
                    txtbgpasnumber.Focus()
                    Exit Sub
                End If
            Next
        Else
            MsgBox("Network doesn't exist", , "CYDEVEX")
        End If
    End Sub
    ''' <summary>
    ''' True when every stored BGP row for the device has the box's AS number in its second column,
    ''' and also true when no rows exist; Val turns non-numeric text into 0.
    ''' </summary>
    Private Function checkautonomous_number() As Boolean
        Dim result As Boolean
        Dim intassno As Integer = CInt(Val(txtbgpasnumber.Text))
        Dim intdevno As Integer
        intdevno = functoret_devindex()
        result = True
        Dim cmd As New OleDbCommand("select * from " & bgpiptbl & " where ref=" & intdevno & " and nw_protocol='b'", con)
        Dim r As OleDbDataReader = cmd.ExecuteReader
        While r.Read
            If CInt(r.Item(1)) <> intassno Then
                result = False
                Exit While
            End If
        End While
        r.Close()
        Return result
    End Function
    ''' <summary>
    ''' Enters router bgp mode with the typed AS number, then sends "clear ip bgp" for the selected
    ''' neighbor, and then drops it from the list.
    ''' </summary>
    Private Sub butbgpnegdelete_Click(sender As Object, e As EventArgs) Handles butbgpnegdelete.Click
        If lstbgpneighlist.Items.Count > 0 Then
            ' With no selection, SelectedItem is Nothing, which compares equal to "" here, so the
            ' "select the item" message is shown.
            If lstbgpneighlist.SelectedItem <> "" Then
                Dim strsel As String = lstbgpneighlist.SelectedItem
                If txtbgpasnumber.Text <> "" Then
                    prompt = "(config)#"
                    query_rec = "router bgp " & txtbgpasnumber.Text
                    Call multicmdlevelcheck2()
                    prompt = "(config-router)#"
                    query_rec = "clear ip bgp " & lstbgpneighlist.SelectedItem
                    Call multicmdlevelcheck2()
                    lstbgpneighlist.Items.Remove(lstbgpneighlist.SelectedItem)
                Else
                    MsgBox("Enter autonomous system number")
                    txtbgpasnumber.Focus()
                    Exit Sub
                End If
            Else
                MsgBox("Please select the item from the list box for deleting")
                Exit Sub
            End If
        Else
            MsgBox("Neighbor details doesn't exist", , "CYDEVEX")
        End If
    End Sub
End Class
