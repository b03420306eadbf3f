Imports Xunit

' The console router simulator (frmroutsim) on the default topology, typed into through the keyboard.
Public Class ConsoleTests

    ''' <summary>
    ''' Walks one session from the first Enter through user, privileged and global configuration
    ''' modes and back out, checking after each typed line the text that Cli.Line hands back; the
    ''' prompt is the main sign of which mode the console is in and which hostname it uses.
    ''' </summary>
    <Fact>
    Public Sub TypedCommandsChangePromptsAndShowTheConfiguration()
        Dim frm = Cli.Open()
        Try
            ' An empty line is the Enter that starts the session, as the start banner checked at
            ' the end of this test shows; the reply is expected to be just the user-mode prompt
            ' "R1>".
            Assert.Equal("R1>", Cli.Line(frm, "").Trim())
            Assert.Equal("R1#", Cli.Line(frm, "enable").Trim())
            ' A misspelled command is refused with "Command Not Found" on its own line, and the
            ' prompt after it shows the session is still in privileged mode.
            Assert.Equal("Command Not Found" & vbCrLf & "R1#", Cli.Line(frm, "enabel").Trim())
            ' EndsWith rather than Equal, since the reply to "configure terminal" may carry text
            ' ahead of the new "R1(config)#" prompt.
            Assert.EndsWith("R1(config)#", Cli.Line(frm, "configure terminal").Trim())
            ' The new hostname shows at once in the very next prompt, and every later prompt in
            ' this test uses "Core" in place of "R1".
            Assert.Equal("Core(config)#", Cli.Line(frm, "hostname Core").Trim())
            ' A one-word do command leaves the mode as it was.
            Assert.Equal("Core(config)#", Cli.Line(frm, "do disable").Trim())
            ' The reply is not checked here; the secret only has to turn up as an "enable secret "
            ' line in the running configuration read below.
            Cli.Line(frm, "enable secret cisco")
            Assert.Equal("Core(config)#", Cli.Line(frm, "ip route 10.9.0.0 255.255.0.0 10.1.1.2").Trim())
            Assert.Equal("Core#", Cli.Line(frm, "end").Trim())
            ' The running-config text is read once and checked several times: hostname, secret, a
            ' serial interface, and the order of its last lines.
            Dim run = Cli.Line(frm, "show running-config")
            Assert.Contains("hostname Core", run)
            Assert.Contains("enable secret ", run)
            Assert.Contains("interface Serial0/0", run)
            ' "End" has to come after the "line vty 0 4" block; the whole configuration is passed
            ' as the failure message so a wrong order can be seen.
            Assert.True(run.LastIndexOf("End") > run.IndexOf("line vty 0 4"), run)
            Assert.Contains("Gateway of last resort is 10.1.1.2 to network 10.9.0.0", Cli.Line(frm, "show ip route"))
            ' The interface name is padded with spaces up to a fixed column, so those spaces are
            ' part of the match; "UA" stands for an address left unset.
            Assert.Contains("FastEthernet0/0             UA", Cli.Line(frm, "show ip interface brief"))
            Assert.Contains("% Destination unreachable", Cli.Line(frm, "ping 10.7.7.7"))
            ' Saving the running configuration to startup is expected to answer "[OK]".
            Assert.Contains("[OK]", Cli.Line(frm, "copy running-config startup-config"))
            ' From privileged mode, disable drops back to user mode under the new hostname.
            Assert.Equal("Core>", Cli.Line(frm, "disable").Trim())
            ' The reply to exit is not read; the console text itself is expected to start over
            ' with the prompt to press Enter, which shows the session has ended.
            Cli.Line(frm, "exit")
            Assert.StartsWith("Press ""Enter"" to start", frm.txtconsole.Text)
        Finally
            ' In Finally so the form is released even when an assertion above fails.
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Covers the answers to partial input: a prefix that several commands begin with, a command
    ''' lacking a required word, completion by the space key and help by "?".
    ''' </summary>
    <Fact>
    Public Sub AmbiguousIncompleteHelpAndCompletion()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            ' The prefix "en" is typed in place of "enable"; its reply is not checked, but the
            ' lines below expect the "R1#" prompt.
            Cli.Line(frm, "en")
            ' At "R1#", "c" begins more than one command; this file types both "configure
            ' terminal" and "copy running-config startup-config" there, so the prefix alone cannot
            ' pick one.
            Assert.StartsWith("ambigious command", Cli.Line(frm, "c").Trim())
            ' "show" is a known command but cannot run without a further word.
            Assert.StartsWith("incomplete command", Cli.Line(frm, "show").Trim())
            ' The second argument ends the typed text with a space instead of Enter; the space
            ' completes "conf" to "configure " on the input line without running it, as the next
            ' assertion reads from the console text.
            Cli.Line(frm, "conf", " "c)
            Assert.EndsWith("R1#configure ", frm.txtconsole.Text)
            ' Typing "terminal" and Enter then runs the completed line "configure terminal" and
            ' enters configuration mode.
            Assert.EndsWith("R1(config)#", Cli.Line(frm, "terminal").Trim())
            ' The help lists what fits and gives the typed word back at the prompt.
            Dim help = Cli.Line(frm, "ho", "?"c).TrimEnd()
            ' "ho" ended by "?" lists the commands it begins, with their descriptions, among them
            ' the description of hostname.
            Assert.Contains("Set system's network name", help)
            ' After the list the prompt is printed again with "ho" already on it, so typing can go
            ' on with the same word.
            Assert.EndsWith(vbCrLf & "R1(config)#ho", help)
        Finally
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Checks three behaviours in one session: the demo refusal of interface mode, Ctrl-Z leaving
    ''' configuration mode, and the Up and Down keys stepping through typed commands.
    ''' </summary>
    <Fact>
    Public Sub DemoRefusesInterfaceModeCtrlZLeavesConfigAndArrowsRecallHistory()
        Dim frm = Cli.Open()
        Cli.Line(frm, "")
        Cli.Line(frm, "enable")
        Cli.Line(frm, "configure terminal")
        ' Declared outside the lambda because the Cli.Line call runs inside it, and its reply is
        ' needed after the call returns.
        Dim reply As String = Nothing
        ' The expected array holds exactly the one demo message raised while the interface command
        ' is typed.
        Assert.Equal({"This command is not supported in demo version."}, Ui.Closing(Sub() reply = Cli.Line(frm, "interface FastEthernet0/0")))
        ' The refused command leaves the session in global configuration mode.
        Assert.EndsWith("R1(config)#", reply.Trim())
        ' ChrW(26) is Ctrl-Z; sent with an empty line it leaves configuration mode, logs the
        ' configured-from-console message and shows the privileged prompt directly below that
        ' message.
        Assert.EndsWith("%SYS-5-CONFIG_I: Configured from console by console" & vbCrLf & "R1#", Cli.Line(frm, "", ChrW(26)))
        ' Up gives the newest command first, which is the refused interface command, not the empty
        ' Ctrl-Z line; the result is compared with the whole input line, prompt included.
        Assert.Equal("R1#interface FastEthernet0/0", Cli.Press(frm, Keys.Up))
        ' A second Up goes one command further back.
        Assert.Equal("R1#configure terminal", Cli.Press(frm, Keys.Up))
        ' From "configure terminal", Down is expected to show "enable", the first command typed.
        Assert.Equal("R1#enable", Cli.Press(frm, Keys.Down))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' With one command typed, Down with no Up before it recalls that command; the empty line that
    ''' started the session is not recalled.
    ''' </summary>
    <Fact>
    Public Sub DownAfterACommandRecallsTheFirstCommand()
        Dim frm = Cli.Open()
        Cli.Line(frm, "")
        Cli.Line(frm, "enable")
        Assert.Equal("R1#enable", Cli.Press(frm, Keys.Down))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the export, ping, save, reopen and load cycle: addresses from the exported file make
    ''' ping succeed, a new form starts without them, and loading the saved .con file brings them
    ''' back.
    ''' </summary>
    <Fact>
    Public Sub ExportedFileGivesAddressesThatPingAndSaveConfigLoadsBack()
        Dim frm = Cli.Open()
        Ui.Closing(Sub() frm.cmdexpfile.PerformClick(), Ui.FileName(Ui.Folder & "/defaultr.exp"))
        Cli.Line(frm, "")
        Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(frm, "ping 10.1.1.2"))
        ' A new GUID in the name keeps the saved file apart from those of other runs; it is
        ' deleted at the end.
        Dim con = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".con")
        ' The save click is expected to give an empty entry and then "Configuration saved".
        Assert.Equal({"", "Configuration saved"}, Ui.Closing(Sub() frm.cmdsaveconf.PerformClick(), Ui.FileName(con)))
        ' A fresh form has not loaded the saved file, so the same ping is expected to fail before
        ' the load below.
        frm = Cli.Open()
        Cli.Line(frm, "")
        Assert.Contains("% Destination unreachable", Cli.Line(frm, "ping 10.1.1.2"))
        ' Loading the file saved above restores the addresses, so the ping succeeds again.
        Ui.Closing(Sub() frm.cmdloadconfig.PerformClick(), Ui.FileName(con))
        Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(frm, "ping 10.1.1.2"))
        frm.Dispose()
        IO.File.Delete(con)
    End Sub

    ''' <summary>
    ''' Checks that when a list named "A" is applied on R2, only detail rows whose ref_dev is R2's
    ''' device number are used.
    ''' </summary>
    <Fact>
    Public Sub ANamedListTakesOnlyTheEntriesOfItsOwnDevice()
        Dim frm = Cli.Open()
        Try
            Ui.Closing(Sub() frm.cmdexpfile.PerformClick(), Ui.FileName(Ui.Folder & "/defaultr.exp"))
            Cli.Line(frm, "")
            ' R2 takes list "A" in on Serial0/0 and permits all; another device's list, stored first, denies all.
            Dim r2 = Db.Sql("select dev_no from " & CCNADSim.modcon.rdevtble & " where dev_name = 'R2'")
            Db.Sql("insert into Namd_Aclist (acl_name, ref_dev, intname, int_ipadd, in_acl_name, out_acl_name) values ('A', ?, 'Serial0/0', '10.1.1.2', 'A', '')", r2)
            ' The detail rows carry no list name, only ref_dev, so device 99's deny-all row,
            ' inserted first, is kept apart from R2's only by that column; had it been used the
            ' ping would fail.
            Db.Sql("insert into Namd_Aclist_Det (acl_pmt, acl_deny, prot_type, saddr, swcmask, daddr, dwcmask, ref_dev) values (0, -1, 'ip', '0.0.0.0', '255.255.255.255', '0.0.0.0', '255.255.255.255', 99)")
            Db.Sql("insert into Namd_Aclist_Det (acl_pmt, acl_deny, prot_type, saddr, swcmask, daddr, dwcmask, ref_dev) values (-1, 0, 'ip', '0.0.0.0', '255.255.255.255', '0.0.0.0', '255.255.255.255', ?)", r2)
            ' A 100 percent answer shows R2's own permit-all entry decided the traffic.
            Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(frm, "ping 10.1.1.2"))
        Finally
            ' Both list tables are emptied whole, not only the rows inserted above.
            Db.Sql("delete from Namd_Aclist")
            Db.Sql("delete from Namd_Aclist_Det")
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Picking R2 on the diagram moves the console to R2, and the exit button closes the form and
    ''' clears the running flag.
    ''' </summary>
    <Fact>
    Public Sub NetworkDiagramPicksTheDeviceAndExitCloses()
        Dim frm = Cli.Open()
        Cli.Line(frm, "")
        Cli.Pick(frm, "R2")
        ' After picking R2, the console text ends with R2's user prompt on a new line, and the
        ' next command runs on R2.
        Assert.EndsWith(vbCrLf & "R2>", Cli.Box(frm).Text)
        Assert.Equal("R2#", Cli.Line(frm, "enable").Trim())
        ' Set to True first so the check after the click shows that exit clears it.
        CCNADSim.modsave.blnisfrunning = True
        frm.cmdexit.PerformClick()
        ' exit disposes the form, which is why no Dispose call follows.
        Assert.True(frm.IsDisposed)
        Assert.False(CCNADSim.modsave.blnisfrunning)
    End Sub

    ''' <summary>
    ''' On switch SW1, checks the vlan 1 row of the brief interface list and one interface of its
    ''' running config.
    ''' </summary>
    <Fact>
    Public Sub SwitchShowsTheVlan1StatesAndItsRunningConfig()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Pick(frm, "SW1")
            Cli.Line(frm, "enable")
            ' Splits the reply at each CRLF and takes the first line beginning "vlan 1 "; First
            ' throws if there is no such line.
            Dim vlan1 = Cli.Line(frm, "show ip interface brief").Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("vlan 1 "))
            ' Runs of spaces collapse to one, so the check does not depend on column widths; the
            ' row must end with method "Manual", status "administratively down" and protocol
            ' "down".
            Assert.EndsWith("Manual administratively down down", String.Join(" ", vlan1.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)))
            ' The switch's running config is expected to include interface FastEthernet0/12.
            Assert.Contains("interface FastEthernet0/12", Cli.Line(frm, "show running-config"))
        Finally
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Root election where two switches share the lowest priority and a third has the lowest MAC.
    ''' </summary>
    <Fact>
    Public Sub SpanningTreeRootTieGoesToTheTiedSwitchWithTheLowestMac()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Pick(frm, "SW1")
            Cli.Line(frm, "enable")
            ' The seeded tree lacks "show spanning-tree". SW1 and SW2 tie on the lowest priority; SW3, with a higher
            ' priority, has the lowest MAC.
            Db.Sql("insert into tblsublabcmds1 values (990,'spanning-tree',0,0,NULL,NULL,NULL,0,NULL,'Spanning tree topology',35,NULL)")
            ' SW1 and SW2 both have priority 4096, below SW3's 32768, so the root must come from
            ' those two even though SW3 has the lowest MAC.
            Db.Sql("insert into stp_info (devnum, devname, switch_priority, hello_time, max_age, forward_time) values (4, 'SW1', 4096, '2', '20', '15'), (5, 'SW2', 4096, '2', '20', '15'), (6, 'SW3', 32768, '2', '20', '15')")
            ' Between the tied pair, SW1's 0000.0c00.0002 is lower than SW2's 0000.0c00.0003, so
            ' SW1, the picked device, is the root.
            Db.Sql("insert into switch_macaddr (mac_addr, dev_name) values ('0000.0c00.0002', 'SW1'), ('0000.0c00.0003', 'SW2'), ('0000.0c00.0001', 'SW3')")
            Assert.Contains("This bridge is the root", Cli.Line(frm, "show spanning-tree"))
        Finally
            ' Only the added command row is removed; the two info tables are emptied whole.
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 990")
            Db.Sql("delete from stp_info")
            Db.Sql("delete from switch_macaddr")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub HelpAfterANinthWordThatEndsTheCommandOffersCarriageReturn()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            ' The seeded tree is not that deep: eight words under "show", of which only the last takes no further word.
            For n = 1 To 8
                ' n runs 1 to 8: word1 gets index 991 and last value 9, the value other rows
                ' placed right after "show" use; each later wordn gets index 990+n and last value
                ' 989+n, the index of the word before it, so word8 is 998 pointing at 997.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,?,NULL,'Word',?,NULL)", 990 + n, "word" & n, If(n < 8, -1, 0), If(n = 1, 9, 989 + n))
            Next
            ' "show" plus eight words is nine words; the trailing space then "?" asks what may
            ' follow word8, and since it ends the command the help offers "<carriage return>".
            Assert.Contains("<carriage return>", Cli.Line(frm, "show word1 word2 word3 word4 word5 word6 word7 word8 ", "?"c))
        Finally
            For n = 1 To 8
                ' Removes the same indexes 991 to 998, one table per level.
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index = ?", 990 + n)
            Next
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Once an enable secret is set, a new session asks for it before entering privileged mode.
    ''' </summary>
    <Fact>
    Public Sub EnableSecretIsAskedForWhenTheConsoleStartsAgain()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            Cli.Line(frm, "enable secret cisco")
            Cli.Line(frm, "end")
            ' disable then exit end the session and the empty line starts a new one, so enable
            ' runs again from user mode.
            Cli.Line(frm, "disable")
            Cli.Line(frm, "exit")
            Cli.Line(frm, "")
            ' "password:" alone on the line, with no prompt, shows the console waiting for the
            ' secret.
            Assert.Equal("password:", Cli.Line(frm, "enable").Trim())
            ' Typing the secret set above enters privileged mode.
            Assert.Equal("R1#", Cli.Line(frm, "cisco").Trim())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AValueTakesTheSettingsOfTheValueRowItMatches()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            ' A second value row under "enable secret", listed ahead of <WORD>, that "class" does not fit.
            Db.Sql("insert into tblsublabcmds2 values (983,'<A.B.C.D>',-1,1,'enable_password',NULL,NULL,0,NULL,'Address',10,NULL)")
            ' "class" is not a dotted address, so it matches only the <WORD> row, and that row's
            ' settings decide where the value is stored.
            Cli.Line(frm, "enable secret class")
            ' The value is read back from R1's column of the secret_password row in the table
            ' named by modcon.rvblestble.
            Assert.Equal("class", Db.Sql("select R1 from " & CCNADSim.modcon.rvblestble & " where Config_Variable = 'secret_password'"))
        Finally
            Db.Sql("delete from tblsublabcmds2 where tbl_index = 983")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AFifthWordValueTakesTheSettingsOfTheValueRowItMatches()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            ' A second value row under "ip route 0.0.0.0 0.0.0.0", listed after <A.B.C.D>, that only "gw1" fits.
            Db.Sql("insert into tblsublabcmds4 values (983,'<WORD>',-1,1,'vtp_domain',NULL,NULL,0,NULL,'Name',904,NULL)")
            ' "gw1" is not a dotted address, so only the added <WORD> row fits, and the value
            ' lands under that row's variable name, vtp_domain, not under the <A.B.C.D> row's.
            Cli.Line(frm, "ip route 0.0.0.0 0.0.0.0 gw1")
            Assert.Equal("gw1", Db.Sql("select R1 from " & CCNADSim.modcon.rvblestble & " where Config_Variable = 'vtp_domain'"))
        Finally
            Db.Sql("delete from tblsublabcmds4 where tbl_index = 983")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ASecretLongerThanTheMinimumLengthIsTaken()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            ' As "security passwords min-length 6" stores it for R1.
            Db.Sql("insert into tbl_passwd_limit (secpass_minlength, ref) select 6, dev_no from " & CCNADSim.modcon.rdevtble & " where dev_name = 'R1'")
            ' "cisco123" is 8 characters, above the stored minimum of 6, so the secret is kept.
            Cli.Line(frm, "enable secret cisco123")
            Assert.Equal("cisco123", Db.Sql("select R1 from " & CCNADSim.modcon.rvblestble & " where Config_Variable = 'secret_password'"))
        Finally
            ' Empties the whole limit table.
            Db.Sql("delete from tbl_passwd_limit")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RoutesInTwoClassBNetworksGetAHeadingEach()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            ' R1 runs EIGRP on two links whose addresses lie in 172.16.0.0 and 172.17.0.0.
            Dim up = "update eigrp_ip_def set ip = ?, mask = '255.255.255.0', nw_protocol = 'e', int_status = -1 where ref = 1 and int_name = ?"
            Db.Sql(up, "172.16.1.1", "FastEthernet0/0")
            Db.Sql(up, "172.17.1.1", "Serial0/0")
            Dim shown = Cli.Line(frm, "show ip route")
            Assert.Contains("172.16.0.0 is subnetted, 1 subnets", shown)
            Assert.Contains("172.17.0.0 is subnetted, 1 subnets", shown)
        Finally
            ' Puts both links back to unset addresses with protocol 'd' and status 0.
            Db.Sql("update eigrp_ip_def set ip = 'UA', mask = 'UA', nw_protocol = 'd', int_status = 0 where ref = 1 and int_name in ('FastEthernet0/0', 'Serial0/0')")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ASeventhWordTypedInFullIsTakenBeforeALongerWordItBegins()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            ' The seeded tree is not that deep: under "show word1 ... word5" the seventh word is "word6" or "word6x".
            For n = 1 To 6
                ' Rows 991 to 996 chain word1 to word6, each with 'Done' set; word1 points at 9
                ' and each later row at the index before it.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,?,'Done','Word',?,NULL)", 990 + n, "word" & n, If(n < 6, -1, 0), If(n = 1, 9, 989 + n))
            Next
            ' word6x, index 997, sits beside word6 under word5 (995) and has NULL where word6 has
            ' 'Done'.
            Db.Sql("insert into tblsublabcmds6 values (997,'word6x',0,0,NULL,NULL,NULL,0,NULL,'Word',995,NULL)")
            ' "word6" typed in full is taken as word6 even though it also begins word6x, and the
            ' expected "Done" reply matches the text set on the word6 row.
            Assert.Equal("Done" & vbCrLf & "R1#", Cli.Line(frm, "show word1 word2 word3 word4 word5 word6").Trim())
        Finally
            For n = 1 To 6
                ' Each level's table is cleared over 991 to 997, which covers every row added
                ' above.
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index between 991 and 997")
            Next
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AWordTypedInFullThatALongerWordBeginsCanBeFollowedByTheNextWord()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            ' Under "show word1" the third word is "word2" or "word2x"; the space typed after "word2" completes it.
            For n = 1 To 3
                ' Rows 985 to 987 chain word1 to word3, with last values 9, 985 and 986.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,?,'Done','Word',?,NULL)", 984 + n, "word" & n, If(n < 3, -1, 0), If(n = 1, 9, 983 + n))
            Next
            ' word2x, index 988, hangs under word1 (985) beside word2.
            Db.Sql("insert into tblsublabcmds2 values (988,'word2x',0,0,NULL,NULL,NULL,0,NULL,'Word',985,NULL)")
            ' The space after "word2" settles it as word2, so "word3", found only under word2, is
            ' accepted and the command runs.
            Assert.Equal("Done" & vbCrLf & "R1#", Cli.Line(frm, "show word1 word2 word3").Trim())
        Finally
            For n = 1 To 3
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index between 985 and 988")
            Next
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ARouteMapLineWithOnlyItsNameIsRecorded()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            ' The seeded tree lacks "route-map <name>".
            Db.Sql("insert into tblsublabcmds values (991,1,'(config)#','route-map','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Create route-map',NULL,NULL)")
            ' The <WORD> row under the new route-map row (index 991 in the top table) takes the
            ' map name.
            Db.Sql("insert into tblsublabcmds1 values (991,'<WORD>',0,0,NULL,NULL,NULL,0,NULL,'Route map tag',991,NULL)")
            ' Only the name is given, with no permit or deny and no sequence number.
            Cli.Line(frm, "route-map MAP1")
            ' The stored line is expected to get sequence number 10 and a nonzero permit column.
            Assert.Equal("10", Db.Sql("select seq_num from rout_map_tbl where routmap_name = 'MAP1' and permit <> 0"))
        Finally
            Db.Sql("delete from tblsublabcmds where tbl_index = 991")
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 991")
            ' Empties rout_map_tbl entirely, along with removing the two command rows.
            Db.Sql("delete from rout_map_tbl")
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NoIpRouteRemovesOnlyTheNamedRoute()
        Dim frm = Cli.Open()
        Try
            Cli.Line(frm, "")
            Cli.Line(frm, "enable")
            Cli.Line(frm, "configure terminal")
            ' The seeded tree lacks "no ip route <A.B.C.D> <A.B.C.D> <A.B.C.D>".
            Db.Sql("insert into tblsublabcmds values (991,1,'(config)#','no','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Negate a command or set its defaults',NULL,NULL)")
            ' Rows 991 in tables 1 to 5 chain ip, route and three address words under the new "no"
            ' row, each pointing at 991 one table up.
            Db.Sql("insert into tblsublabcmds1 values (991,'ip',0,0,NULL,NULL,NULL,-1,NULL,'Global IP configuration subcommands',991,NULL)")
            Db.Sql("insert into tblsublabcmds2 values (991,'route',0,0,NULL,NULL,NULL,-1,NULL,'Establish static routes',991,NULL)")
            Db.Sql("insert into tblsublabcmds3 values (991,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Destination prefix',991,NULL)")
            Db.Sql("insert into tblsublabcmds4 values (991,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Destination prefix mask',991,NULL)")
            ' Only the last address row carries the static_route variable name and the -1,1 pair
            ' seen on the other value rows.
            Db.Sql("insert into tblsublabcmds5 values (991,'<A.B.C.D>',-1,1,'static_route',NULL,NULL,0,NULL,'Forwarding router''s address',991,NULL)")
            ' Two routes to different networks through the same next hop are added first, so the
            ' removal can be shown to be selective.
            Cli.Line(frm, "ip route 10.8.0.0 255.255.0.0 10.1.1.2")
            Cli.Line(frm, "ip route 10.9.0.0 255.255.0.0 10.1.1.2")
            Cli.Line(frm, "no ip route 10.9.0.0 255.255.0.0 10.1.1.2")
            Assert.Equal({"10.8.0.0"}, Db.Rows("select dest_ipadd from staticroutedet"))
        Finally
            ' n = 0 names the unnumbered top table, and 1 to 5 the level tables.
            For n = 0 To 5
                Db.Sql("delete from tblsublabcmds" & If(n = 0, "", CStr(n)) & " where tbl_index = 991")
            Next
            Db.Sql("delete from staticroutedet")
            frm.Dispose()
        End Try
    End Sub
End Class
