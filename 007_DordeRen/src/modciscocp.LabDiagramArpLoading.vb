' Loads a saved lab file back into the Access database through the shared OleDb connection `con`,
' and fills module-level state that the rest of the simulator reads. The file loaders all work the
' same way: they scan to a section tag, empty the target table, then treat each following line as
' one field value until a line starting with [EOR] closes the record, which is inserted with
' positional parameters in the table's column order. Other routines derive the diagram image path
' and the description, set the current device and prompt, fill ARP, remove some interface rows,
' and clear tables before a fresh load. The last routine picks candidate source IPs and starts a
' path trace from the first one that passes the checks.
Imports System.IO
Imports System.Collections.Generic


Partial Module modciscocp
   'To Form a connection with access
   'This variable will be assigned the value like mpls_network,ospf_network etc.
   'Variables used to store the table name

   'It will store the path of Ndgm graph(from previous or the current configuration from the file) 
   'It will store the current device name and prompt for calranex devices
   'It will be used to fetch the name of device being used in the network
   'Stores the index to indicate the device category like router,switch and pc
   'Stores the IP address of the destination gathered from the ping or tracert command


   'Stores the protocol of the source or the destination for which path is to be traced

   Private Function recordfieldvalue(ByVal text As String, ByVal typename As String) As Object
      ' Turns one file line into a value typed for its column; typename comes from
      ' GetFieldType().ToString, such as "System.Int32", which Type.GetType resolves. A name that
      ' does not resolve, or a string column, gets the text unchanged, so text columns keep ""
      ' instead of null. For example, "42" with System.Int32 becomes 42, while "abc" makes
      ' ChangeType throw.
      Dim ftype As Type = Type.GetType(typename)
      If ftype Is Nothing OrElse ftype Is GetType(String) Then
         Return text
      End If
      ' This check comes after the string test, so only typed columns turn an empty line into a
      ' database null.
      If text = "" Then
         Return DBNull.Value
      End If
      Return Convert.ChangeType(text, ftype)
   End Function

   ''' <summary>
   ''' Replaces all rows of switch_macaddr with the records in the &lt;switchmacaddress&gt; section,
   ''' which ends at &lt;dev_coordinates&gt;, &lt;subint information&gt; or end of file. If the tag
   ''' is absent, the first loop reads to the end, and the table is still emptied with nothing
   ''' inserted.
   ''' </summary>
   Public Sub spanningtreeswmacaddr_fromfile(ByVal fname As String)
      Dim line As String

      Dim i As Integer
      Dim val As String = ""
      Dim selectstring_attrib As String = ""
      If File.Exists(fname) Then
         Dim fs2 As New FileStream(fname, FileMode.Open, FileAccess.Read)
         Dim sr2 As New StreamReader(fs2)
         Try

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<switchmacaddress>") Then
               Exit While
            End If
         End While
         ' Used only for schema: the column names and types come from the reader's metadata, so
         ' the result of rr.Read() is not checked.
         Dim cmd As New OleDb.OleDbCommand("select * from switch_macaddr", con)
         Dim rr As OleDb.OleDbDataReader = cmd.ExecuteReader
         rr.Read()
         Dim temp As Integer = rr.FieldCount
         Dim field_type(temp) As String
         Dim j As Integer
         For j = 0 To temp - 1
            selectstring_attrib = selectstring_attrib + rr.GetName(j) + ","
            field_type(j) = rr.GetFieldType(j).ToString
         Next
         rr.Close()
         selectstring_attrib = Left(selectstring_attrib, Len(selectstring_attrib) - 1)
         'now read the record from the file
         i = 0
         Dim cmd1 As OleDb.OleDbCommand
         Dim strvar As String
         Dim vals As New List(Of Object)
         ' Emptying the table first makes the file's records replace the table's contents rather
         ' than add to them.
         cmd1 = New OleDb.OleDbCommand("delete * from switch_macaddr", con)
         cmd1.ExecuteNonQuery()

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<dev_coordinates>") Or line = ("<subint information>") Then
               Exit While
            Else
               ' InStr returning 1 means the line starts with [EOR]; any text after the marker is
               ' ignored.
               If InStr(line, "[EOR]") = 1 Then
                  'insert operation
                  val = Left(val, Len(val) - 1)
                  ' val holds one "?" per field read, so lines "sw1", "5", "[EOR]" give
                  ' "values(?,?)". OleDb placeholders bind by position, so parameters are added in
                  ' the same order the values were read.
                  cmd1 = New OleDb.OleDbCommand("insert into switch_macaddr" & "(" & selectstring_attrib & ")" & " values(" & val & ")", con)
                  For Each v As Object In vals
                     cmd1.Parameters.AddWithValue("?", v)
                  Next

                  cmd1.ExecuteNonQuery()
                  ' Resetting i sends the next line back to the first column's type.
                  val = ""
                  vals.Clear()
                  i = 0
               Else
                  ' The field is converted with the type of column i, which is the i-th field of
                  ' the current record.
                  vals.Add(recordfieldvalue(line, field_type(i)))
                  val = val + "?,"
                  i = i + 1
               End If
            End If

         End While

         Finally
         ' Closing in Finally releases the file even when a conversion or insert throws; the
         ' exception still propagates to the caller.
         sr2.Close()
         End Try
      End If

   End Sub

   ''' <summary>
   ''' Same record format as the switch loader, but it rebuilds devicenames from the
   ''' &lt;dev_coordinates&gt; section, stopping at &lt;subint information&gt; or
   ''' &lt;dev_conntype&gt;. Each loader reopens the file and scans from its start, so the order in
   ''' which they are called does not matter.
   ''' </summary>
   Public Sub devcoordinates_fromfile(ByVal fname As String)
      Dim line As String

      Dim i As Integer
      Dim val As String = ""
      Dim selectstring_attrib As String = ""
      If File.Exists(fname) Then
         Dim fs2 As New FileStream(fname, FileMode.Open, FileAccess.Read)
         Dim sr2 As New StreamReader(fs2)
         Try

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<dev_coordinates>") Then
               Exit While
            End If
         End While
         Dim cmd As New OleDb.OleDbCommand("select * from devicenames", con)
         Dim rr As OleDb.OleDbDataReader = cmd.ExecuteReader
         rr.Read()
         ' Here temp is the last column index, so field_type holds exactly one entry per column.
         Dim temp As Integer = rr.FieldCount - 1
         Dim field_type(temp) As String
         Dim j As Integer
         For j = 0 To temp
            selectstring_attrib = selectstring_attrib + rr.GetName(j) + ","
            field_type(j) = rr.GetFieldType(j).ToString
         Next
         rr.Close()
         selectstring_attrib = Left(selectstring_attrib, Len(selectstring_attrib) - 1)

         i = 0
         Dim cmd1 As OleDb.OleDbCommand
         Dim strvar As String
         Dim vals As New List(Of Object)
         cmd1 = New OleDb.OleDbCommand("delete * from devicenames", con)
         cmd1.ExecuteNonQuery()

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            ' Either following section tag ends this one, depending on which section the file has
            ' next.
            If line = ("<subint information>") Or line = ("<dev_conntype>") Then
               Exit While
            Else
               If InStr(line, "[EOR]") = 1 Then
                  'insert operation
                  val = Left(val, Len(val) - 1)
                  cmd1 = New OleDb.OleDbCommand("insert into devicenames" & "(" & selectstring_attrib & ")" & " values(" & val & ")", con)
                  For Each v As Object In vals
                     cmd1.Parameters.AddWithValue("?", v)
                  Next

                  cmd1.ExecuteNonQuery()
                  val = ""
                  vals.Clear()
                  i = 0
               Else
                  vals.Add(recordfieldvalue(line, field_type(i)))
                  val = val + "?,"
                  i = i + 1
               End If
            End If

         End While

         Finally
         sr2.Close()
         End Try
      End If

   End Sub
   ''' <summary>
   ''' Rebuilds dev_conntype from the &lt;dev_conntype&gt; section up to &lt;subint information&gt;
   ''' or end of file, using the same delete-then-insert record format.
   ''' </summary>
   Public Sub devconntype_fromfile(ByVal fname As String)
      Dim line As String

      Dim i As Integer
      Dim val As String = ""
      Dim selectstring_attrib As String = ""
      If File.Exists(fname) Then
         Dim fs2 As New FileStream(fname, FileMode.Open, FileAccess.Read)
         Dim sr2 As New StreamReader(fs2)
         Try

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<dev_conntype>") Then
               Exit While
            End If
         End While
         Dim cmd As New OleDb.OleDbCommand("select * from dev_conntype", con)
         Dim rr As OleDb.OleDbDataReader = cmd.ExecuteReader
         rr.Read()
         Dim temp As Integer = rr.FieldCount - 1
         Dim field_type(temp) As String
         Dim j As Integer
         For j = 0 To temp
            selectstring_attrib = selectstring_attrib + rr.GetName(j) + ","
            field_type(j) = rr.GetFieldType(j).ToString
         Next
         rr.Close()
         selectstring_attrib = Left(selectstring_attrib, Len(selectstring_attrib) - 1)

         i = 0
         Dim cmd1 As OleDb.OleDbCommand
         Dim strvar As String
         Dim vals As New List(Of Object)
         cmd1 = New OleDb.OleDbCommand("delete * from dev_conntype", con)
         cmd1.ExecuteNonQuery()

         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<subint information>") Then
               Exit While
            Else
               If InStr(line, "[EOR]") = 1 Then
                  'insert operation
                  val = Left(val, Len(val) - 1)
                  cmd1 = New OleDb.OleDbCommand("insert into dev_conntype" & "(" & selectstring_attrib & ")" & " values(" & val & ")", con)
                  For Each v As Object In vals
                     cmd1.Parameters.AddWithValue("?", v)
                  Next

                  cmd1.ExecuteNonQuery()
                  val = ""
                  vals.Clear()
                  i = 0
               Else
                  vals.Add(recordfieldvalue(line, field_type(i)))
                  val = val + "?,"
                  i = i + 1
               End If
            End If

         End While

         Finally
         sr2.Close()
         End Try
      End If

   End Sub


   ''' <summary>
   ''' Stores in ndgmpath the lab file's path with its last extension replaced by "jpg", in the same
   ''' folder.
   ''' </summary>
   Public Sub fetch_netdgmpathfromlabpath(ByVal lbpath As String)
      Dim tmpstr As String
      Dim temp As Integer
      temp = InStrRev(lbpath, "\")
      tmpstr = Left(lbpath, temp)
      Dim netwpath As String
      'get the extension
      Dim fname As String
      ' Only the part after the last backslash is split. For example, "C:\labs\net.v2.lab" gives
      ' ["net","v2","lab"], the loop rebuilds "net.v2." and the result is "C:\labs\net.v2.jpg". A
      ' name with no dot, such as "net", gives "net.jpg", and a path with no backslash keeps no
      ' folder.
      Dim strarray() As String = Split(Right(lbpath, Len(lbpath) - temp), ".")
      fname = strarray(0)
      For i = 1 To UBound(strarray) - 1
         fname = fname + "." + strarray(i)
      Next
      fname = fname + "."
      netwpath = tmpstr + fname + "jpg"
      ndgmpath = netwpath
   End Sub

   ''' <summary>
   ''' Reads the hostname row of the variables table named by rvblestble. Column 1 holds the host
   ''' name and its column name is the device looked up in the device table; from these it sets
   ''' device, prevdev, deviceused, dev_used_ind, device_cat and the prompts.
   ''' </summary>
   Public Sub fetchthedevusedandind()
      Dim cmd As New OleDb.OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)
      Dim readerrec As OleDb.OleDbDataReader = cmd.ExecuteReader

      ' The Read result is not checked, so a hostname row must exist before this is called.
      readerrec.Read()
      device = readerrec(1)
      prevdev = device
      deviceused = readerrec.GetName(1)
      readerrec.Close()


      cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
      cmd.Parameters.AddWithValue("?", deviceused)
      readerrec = cmd.ExecuteReader
      ' With no matching device row, dev_used_ind and device_cat keep whatever values they held
      ' before.
      If readerrec.HasRows Then
         readerrec.Read()
         dev_used_ind = readerrec(0)
         device_cat = readerrec(1)
      End If
      readerrec.Close()
      'fetch the prompt and prompt1
      If dev_used_ind = 3 Then
         ' Index 3 gets ":" as its prompt and every other index gets ">", so a host "R1" with
         ' index 1 gives prompt1 "R1>".
         prompt = ":"
         prompt1 = device & prompt
      Else
         prompt = ">"
         prompt1 = device & prompt
      End If
   End Sub

   ''' <summary>
   ''' For each row of the device table rdevtble, whose column 0 is the device number and column 1
   ''' its name, looks up the name in the device table. Where that row's column 0 is 3, all of that
   ''' device's interfaces are marked up in three IP tables and in int_det.
   ''' </summary>
   Public Sub updateintstatefor_pc()
      Dim cmd As New OleDb.OleDbCommand("select * from " & rdevtble & " ", con)
      Dim readerrec As OleDb.OleDbDataReader = cmd.ExecuteReader
      While readerrec.Read()
         Dim readerrec1 As OleDb.OleDbDataReader
         Dim tmp As String = readerrec(1)
         Dim cmd1 As New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
         cmd1.Parameters.AddWithValue("?", tmp)
         readerrec1 = cmd1.ExecuteReader
         If readerrec1.HasRows Then
            readerrec1.Read()
            Dim tmp1 As Integer = readerrec1(0)
            If tmp1 = 3 Then

               Dim dev_index As Integer = readerrec(0)
               ' dev_index is an Integer, so the concatenated WHERE clause holds only a number;
               ' yes is the Access SQL boolean literal.
               Call New OleDb.OleDbCommand("UPDATE " & riptbl & " SET  int_status = yes where ref = " & dev_index, con).ExecuteNonQuery()
               Call New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  int_status = yes where ref = " & dev_index, con).ExecuteNonQuery()
               Call New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  int_status = yes where ref = " & dev_index, con).ExecuteNonQuery()
               Call New OleDb.OleDbCommand("UPDATE int_det SET  shutdown = 'up' where ref = " & dev_index, con).ExecuteNonQuery()
            End If
         End If
         readerrec1.Close()
      End While
      readerrec.Close()

   End Sub

   ''' <summary>
   ''' Copies into ARP the name, IP and MAC of every interface in the router IP table that has an
   ''' address. ARP is not cleared here, so each call appends; delcolumn is what empties it.
   ''' </summary>
   Public Sub populate_arptable()
      'retrieve the interface ip address records for ethernet and subinterfaces
      Dim cmd As New OleDb.OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[mac_addr],[" + riptbl + "].[int_name],[" + riptbl + "].[ref] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
      Dim readerrec As OleDb.OleDbDataReader = cmd.ExecuteReader
      Dim int_name As String
      Dim ip, mac_addr As String
      Dim dev_no As Integer
      While readerrec.Read()
         ' Ordinals follow the SELECT list: 0 dev_name, 1 ip, 2 mac_addr, 3 int_name, 4 ref.
         int_name = readerrec(3)
         ip = readerrec(1)
         mac_addr = readerrec(2)
         dev_no = readerrec(4)
         ' "UA" and "NA" rows are left out, so only interfaces with a real address reach ARP.
         If ip <> "UA" And ip <> "NA" Then
            Dim cmd_insert As New OleDb.OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & dev_no & ")", con)
            cmd_insert.Parameters.AddWithValue("?", int_name)
            cmd_insert.Parameters.AddWithValue("?", ip)
            cmd_insert.Parameters.AddWithValue("?", mac_addr)
            cmd_insert.ExecuteNonQuery()
         End If
      End While


      readerrec.Close()

   End Sub

   ''' <summary>
   ''' For every int_device row whose device has category value 2 or 3 in the device table, removes
   ''' that device's rows from int_device, int_det and the two tables named by frdevtble and
   ''' friptble. All four deletes are keyed by the int_device row's column 0.
   ''' </summary>
   Public Sub rempcswitchfrom_inttbl()
      Dim cmd As New OleDb.OleDbCommand("select * from int_device", con)
      Dim readerrec As OleDb.OleDbDataReader = cmd.ExecuteReader
      While readerrec.Read()
         Dim dev_name As String = readerrec(1)
         Dim readerrec1 As OleDb.OleDbDataReader
         Dim cmd1 As New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
         cmd1.Parameters.AddWithValue("?", dev_name)
         readerrec1 = cmd1.ExecuteReader
         If readerrec1.HasRows Then
            readerrec1.Read()
            Dim dev_cat As Integer = readerrec1(0)
            If dev_cat = 2 Or dev_cat = 3 Then
               Dim ind As Integer = readerrec(0)
               Call New OleDb.OleDbCommand("DELETE * from int_device where int_index = " & ind, con).ExecuteNonQuery()
               Call New OleDb.OleDbCommand("DELETE * from int_det where ref = " & ind, con).ExecuteNonQuery()

               Call New OleDb.OleDbCommand("DELETE * from " & frdevtble & " where dev_no = " & ind, con).ExecuteNonQuery()
               Call New OleDb.OleDbCommand("DELETE * from " & friptble & " where ref = " & ind, con).ExecuteNonQuery()
            End If
         End If
         readerrec1.Close()
      End While
      readerrec.Close()
   End Sub

   ''' <summary>
   ''' Passes the IP and mask of each interface that belongs to a device with index 1 and has
   ''' "ethernet" in its name to ip_router_populate_new.
   ''' </summary>
   Public Sub fetchdatafrom_ethiplisttable()
      Dim dev_index As Integer
      Dim ip, mask As String
      Dim int_name As String
      Dim dev_name As String
      Dim cmd As New OleDb.OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] ,[" + riptbl + "].[mask],[" + riptbl + "].[int_name]  FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
      'CREATE A READER AND EXECUTE COMMAND
      Dim readerrec As OleDb.OleDbDataReader = cmd.ExecuteReader
      Dim readerrec1 As OleDb.OleDbDataReader
      Dim cmd1 As OleDb.OleDbCommand
      While readerrec.Read()

         dev_name = readerrec(0)
         int_name = readerrec(3)
         ip = readerrec(1)
         mask = readerrec(2)
         cmd1 = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
         cmd1.Parameters.AddWithValue("?", dev_name)
         ' Resetting to 0 means a name with no device row is skipped instead of inheriting the
         ' previous row's index.
         dev_index = 0

         readerrec1 = cmd1.ExecuteReader
         If readerrec1.HasRows Then
            readerrec1.Read()
            dev_index = readerrec1(0)
         End If
         readerrec1.Close()
         ' The test ignores case, and any name containing "ethernet", such as "FastEthernet0/0",
         ' passes.
         If dev_index = 1 And (InStr(1, int_name, "ethernet", CompareMethod.Text) <> 0 Or InStr(1, int_name, "fastethernet", CompareMethod.Text) <> 0) Then
            ip_router_populate_new(ip, mask)
         End If
      End While
      readerrec.Close()
   End Sub
   ''' <summary>
   ''' Clears the database before a new lab is loaded. When rvblestble is "routervariables", it
   ''' drops every column but the first of that table and empties the routing, Frame Relay, BGP and
   ''' NAT device tables. In every case it empties the access list, static route, ARP, NAT pool,
   ''' route map, redistribution, MPLS, AAA, HSRP and VPN tables.
   ''' </summary>
   Public Sub delcolumn()
      Dim colname() As String
      Dim temp As Integer = 0


      ReDim colname(0)
      If rvblestble = "routervariables" Then
         Dim cmd As New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
         Dim readerrec1 As OleDb.OleDbDataReader = cmd.ExecuteReader
         readerrec1.Read()
         temp = readerrec1.FieldCount
         If temp > 1 Then
            ' Keeps column 0 and collects the rest. For example, columns Config_Variable, R1, R2
            ' give FieldCount 3 and colname = [R1, R2], which are dropped one by one.
            ReDim colname(temp - 2)
            For i = 1 To temp - 1
               colname(i - 1) = readerrec1.GetName(i)
            Next
            readerrec1.Close()
            For i = 0 To UBound(colname)
               Call New OleDb.OleDbCommand("ALTER TABLE " & rvblestble & " DROP COLUMN " & colname(i), con).ExecuteNonQuery()
            Next
         End If

         ' This close covers the case where the table had only one column and the reader was not
         ' closed inside the If.
         readerrec1.Close()

         Call New OleDb.OleDbCommand("DELETE * from " + rdevtble, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " + riptbl, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " + osdevtble, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " + osiptbl, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " + eidevtble, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " + eiiptbl, con).ExecuteNonQuery()

         Call New OleDb.OleDbCommand(" DELETE * from " & frdevtble, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand(" DELETE * from " & friptble, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand(" DELETE * from " & frmaptble, con).ExecuteNonQuery()

         Call New OleDb.OleDbCommand("delete * from " & bgpdevtbl, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("delete * from " & bgpiptbl, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("delete * from eigrp_asnum", con).ExecuteNonQuery()

         Call New OleDb.OleDbCommand("DELETE * from " & tbl_nat_dev, con).ExecuteNonQuery()
         Call New OleDb.OleDbCommand("DELETE * from " & tbl_nat_inout, con).ExecuteNonQuery()

      End If
      Call New OleDb.OleDbCommand("DELETE * from access_list", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("Delete * from Ext_Aclist", con).ExecuteNonQuery()


      Call New OleDb.OleDbCommand("delete * from Namd_Aclist", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from Namd_Aclist_Det", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from staticroutedet", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from ARP", con).ExecuteNonQuery()

      'Delete the records from nat tables


      Call New OleDb.OleDbCommand("DELETE * from nat_pool", con).ExecuteNonQuery()

      Call New OleDb.OleDbCommand("Delete * from rout_map_tbl", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from bgp_negtbl", con).ExecuteNonQuery()

      Call New OleDb.OleDbCommand("delete * from redist_tbl", con).ExecuteNonQuery()

      Call New OleDb.OleDbCommand("delete * from MPLS_prot_det", con).ExecuteNonQuery()
      '*******************delete records from indirect table
      Call New OleDb.OleDbCommand("delete * from aaaservtbl", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from pcipv4prop", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from tbl_hsrpinfo", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from tbl_vpninfo", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from tbl_vpntranformset_info", con).ExecuteNonQuery()
      Call New OleDb.OleDbCommand("delete * from tbl_vpncryptomap_info", con).ExecuteNonQuery()
   End Sub

   ''' <summary>
   ''' Sets net_des to the lines between &lt;description&gt; and the next &lt;switchmacaddress&gt;,
   ''' &lt;subint information&gt; or &lt;bgp information&gt; tag, each one trimmed and followed by
   ''' CRLF. It stays "" if the file or the tag is missing.
   ''' </summary>
   Public Sub fetch_netdesfromfile(ByVal fname As String)
      Dim line As String
      net_des = ""
      If File.Exists(fname) Then
         Dim fs1 As New FileStream(fname, FileMode.Open, FileAccess.Read)
         Dim sr1 As New StreamReader(fs1)
         'read till TAG found
         While sr1.Peek <> -1
            line = sr1.ReadLine
            line = Trim(line)
            If line = ("<description>") Then
               Exit While
            End If
         End While
         While sr1.Peek <> -1
            line = sr1.ReadLine
            line = Trim(line)
            If line = ("<switchmacaddress>") Or line = ("<subint information>") Or line = ("<bgp information>") Then
               Exit While
            Else
               net_des = net_des + line + vbCrLf
            End If
         End While
         sr1.Close()
      End If


   End Sub

   ''' <summary>
   ''' Returns every line after &lt;img_coordinates&gt; to the end of the file, each trimmed and
   ''' preceded by CRLF, so a non-empty result begins with a line break. A missing file or tag gives
   ''' "". With no declared return type, the result is an Object.
   ''' </summary>
   Public Function image_coordinates_fromfile(ByVal fname As String)
      Dim line, record As String


      record = ""
      If File.Exists(fname) Then
         Dim fs2 As New FileStream(fname, FileMode.Open, FileAccess.Read)
         Dim sr2 As New StreamReader(fs2)


         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            If line = ("<img_coordinates>") Then
               Exit While
            End If
         End While
         While sr2.Peek <> -1
            line = sr2.ReadLine
            line = Trim(line)
            record = record + vbCrLf + line
         End While

         sr2.Close()
      End If

      image_coordinates_fromfile = record

   End Function

   ''' <summary>
   ''' Chooses source IPs, using the NAT-mapped addresses when src_dev has NAT and otherwise the
   ''' source interface for the source protocol, and tries each in turn. A candidate goes on only if
   ''' it is not already in traversed_int, l2_routechecking reports True and the inbound check
   ''' passes; the first one for which fetch_therecords_forsrcip succeeds leads to calculatepath.
   ''' </summary>
   Private Sub path_find()

      Dim nxtdev_int_ip As String
      Dim device_reached As Boolean
      Dim src_dev_int As Integer
      Dim int_index_used As Integer = 0
      Dim ind As Integer
      Dim src_protocol As String
      Dim src_ips() As String
      ' path and current_dev_int are module-level, so they are reset here before any candidate is
      ' tried.
      ReDim path(0)
      Dim traversed_int(0) As String
      ReDim current_dev_int(0)
      src_protocol = funct_toret_sourceprot()
      current_dev_int = functoret_curdevinterfacedet()

      If nat_status_check(src_dev) = True Then
         'for time being considered that there is one translation mapped for one ip of the translation pool
         src_ips = get_natmapped_ip(src_dev)
      Else

         src_dev_int = fetch_srcinterfacesdet(src_protocol)
         ' A value below 1 means no usable source interface was found, and the method leaves
         ' without tracing.
         If src_dev_int < 1 Then
            Exit Sub
         End If

         src_ips = fetch_sourceipaddresses(src_dev_int, src_protocol)
      End If

      int_index_used = 0
      For ind = 0 To UBound(src_ips)

         nxtdev_int_ip = src_ips(ind)

         ' Only index 1 records each candidate in source_ip.
         If dev_used_ind = 1 Then
            source_ip = src_ips(ind)
         End If
         ' The checks start out True, so only devices whose index is not 1 are limited by the
         ' inbound access-list results.
         in_check = True
         in_check1 = True
         incheckforname = True
         If dev_used_ind <> 1 Then
            in_check = False
            in_check1 = False

            in_check = in_out_bound_check(nxtdev_int_ip, "inbound_check")

            in_check1 = in_out_bound_check1(nxtdev_int_ip, des_ip, "inbound_check")
            incheckforname = inoutboundcheckfornamedaclist(nxtdev_int_ip, des_ip, "inbound_check")

         End If
         If src_prot = "" Then
            checkfor_srcprotocol(nxtdev_int_ip)
         End If

         device_reached = False
         Dim jind As Integer = 0
         ' ReDim Preserve keeps earlier entries of traversed_int, which the loop below searches so
         ' that an IP already visited is not started again.
         ReDim Preserve traversed_int(int_index_used), path(jind)
         For i = 0 To UBound(traversed_int)
            If nxtdev_int_ip = traversed_int(i) Then
               device_reached = True
               Exit For
            End If
         Next
         Dim return_val As String = l2_routechecking(nxtdev_int_ip, deviceused)

         ' l2_routechecking returns "flag#layer", so "True#2" gives flag True and layer_reached 2
         ' through implicit string conversion.
         Dim split_array() As String = Split(return_val, "#")
         Dim flag As Boolean = split_array(0)
         Dim layer_reached As Integer = split_array(1)

         If device_reached = False And flag = True And in_check = True Then
            traversed_int(int_index_used) = nxtdev_int_ip
            path(jind) = nxtdev_int_ip
            ' When fetch_therecords_forsrcip returns True, the path is complete: calculatepath
            ' runs and no further source IPs are tried.
            If fetch_therecords_forsrcip(nxtdev_int_ip, layer_reached, int_index_used, jind, traversed_int) Then
               calculatepath()

               Exit Sub
            End If
         End If
      Next

   End Sub




End Module
