' Shows one of several per-device configuration views in grids, chosen by the mode string passed
' to the constructor: device properties, user accounts, access rules or MPLS interfaces. Load sets
' the buttons, the window size and the first fill, and Activated refills the grid each time the
' form regains focus. All data comes from OleDb queries on the shared connection con, keyed by the
' device name in deviceused. Some readers go through the device number from the device table;
' others read a column named after the device in the variables table. The access-rule view chains
' standard, extended and named readers that share a running row index, so dgdeviceprop and
' dgaclprop fill row by row in step. The shared flag blnbutendis is set when a child editor opens;
' it disables the buttons and blocks closing by the user.
Imports System.Data.OleDb

Public Class frmadditionaltask
    ''' <summary>
    ''' Mode key compared in Load, Activated and the button handlers: "ro", "ua", "acl", "mpls" and
    ''' "vty" are the values tested. Any other value leaves the grids unfilled.
    ''' </summary>
    Dim strtemptext As String
    ''' <summary>
    ''' InitializeComponent must run before the mode is stored, because the Load and Activated
    ''' handlers read strtemptext only after the controls exist.
    ''' </summary>
    Public Sub New(ByVal strtmptext As String)
        InitializeComponent()
        strtemptext = strtmptext
    End Sub

    ''' <summary>
    ''' Rebuilds both ACL grids from scratch. The summary grid gets four fixed columns, and the rule
    ''' grid's columns are rebuilt by addcolumns_to_aclgrid. Standard entries are written here
    ''' first, and the row counter i is then handed to fetch_extendedacldet, which hands it on to
    ''' fetch_namedacldet. As a result, row numbering runs on across all three kinds of list.
    ''' </summary>
    Private Sub populate_grid_for_acl()
        Dim dbreader As OleDbDataReader
        Dim devid As Integer
        Dim i As Integer = 0
        Dim strrule As String
        Dim stinboundandoutbound As String = ""
        dgdeviceprop.Rows.Clear()
        dgdeviceprop.Columns.Clear()
        dgdeviceprop.Columns.Add("col1", "Name/Number")
        dgdeviceprop.Columns(0).Width = 150
        dgdeviceprop.Columns.Add("col2", "Used by")
        dgdeviceprop.Columns(1).Width = 200
        dgdeviceprop.Columns.Add("col3", "Type")
        dgdeviceprop.Columns(2).Width = 150
        dgdeviceprop.Columns.Add("col4", "Description")
        dgdeviceprop.Columns(3).Width = 150

        addcolumns_to_aclgrid()
        ' The device name goes in as a parameter, and a Nothing name is sent as an empty string.
        ' If no device matches, devid keeps its default of 0, and the later queries then filter on
        ' device 0.
        Dim cmd As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & _
                                         " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))

        dbreader = cmd.ExecuteReader

        If dbreader.HasRows Then
            dbreader.Read()

            devid = dbreader(0)

        End If
        dbreader.Close()

        ' Standard entries carry the number in column 0, the source address in column 1, the mask
        ' in column 2 and a deny flag in column 3.
        Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM access_list where ref_devce = " & devid, con)
        dbreader = cmd2.ExecuteReader
        While dbreader.Read()
            ' Rows are added and then addressed as Rows(i), so this relies on the grid holding
            ' exactly i rows before each Add.
            dgdeviceprop.Rows.Add()
            dgdeviceprop.Rows(i).Cells(0).Value = dbreader(0)
            ' The interface text depends only on devid, so every entry of the same device shows
            ' the same "Used by" text. The query also runs once per entry.
            stinboundandoutbound = fetchinboundandoutbound(devid)
            dgdeviceprop.Rows(i).Cells(1).Value = stinboundandoutbound
            dgdeviceprop.Rows(i).Cells(2).Value = "Standard"
            dgdeviceprop.Rows(i).Cells(3).Value = "-"

            Dim ibln_deny As Boolean
            Dim stSourceIP As String
            Dim stSourcemask As String
            ' A true deny flag shows "deny", and anything else shows "permit".
            ibln_deny = dbreader(3)
            stSourceIP = dbreader(1)
            stSourcemask = dbreader(2)
            If ibln_deny Then

                strrule = "deny"
            Else
                strrule = "permit"

            End If

            ' The rule grid gets a row at the same index i, so row i of both grids describes the
            ' same entry.
            dgaclprop.Rows.Add()
            dgaclprop.Rows(i).Cells(0).Value = strrule

            If stSourceIP = "0.0.0.0" And stSourcemask = "255.255.255.255" Then

                dgaclprop.Rows(i).Cells(1).Value = "any"
            Else

                dgaclprop.Rows(i).Cells(1).Value = stSourceIP & " " & stSourcemask

            End If

            dgaclprop.Rows(i).Cells(2).Value = "-"
            dgaclprop.Rows(i).Cells(3).Value = "-"
            dgaclprop.Rows(i).Cells(4).Value = "-"
            dgaclprop.Rows(i).Cells(5).Value = "-"
            i = i + 1
        End While
        dbreader.Close()
        ' i now equals the number of standard rows written, so the extended rows continue directly
        ' after them.
        fetch_extendedacldet(devid, i)
    End Sub
    ''' <summary>
    ''' Seven columns of 150 pixels each. The extended and named readers write cells up to index 6,
    ''' so this must run before they do.
    ''' </summary>
    Private Sub addcolumns_to_aclgrid()

        dgaclprop.Columns.Clear()
        dgaclprop.Columns.Add("col1", "Action")
        dgaclprop.Columns(0).Width = 150
        dgaclprop.Columns.Add("col2", "SourceIP/Mask")
        dgaclprop.Columns(1).Width = 150
        dgaclprop.Columns.Add("col3", "destinationIP/Mask")
        dgaclprop.Columns(2).Width = 150
        dgaclprop.Columns.Add("col4", "Service")
        dgaclprop.Columns(3).Width = 150
        dgaclprop.Columns.Add("col5", "Log")
        dgaclprop.Columns(4).Width = 150
        dgaclprop.Columns.Add("col6", "Attribute")
        dgaclprop.Columns(5).Width = 150
        dgaclprop.Columns.Add("col7", "Description")
        dgaclprop.Columns(6).Width = 150

    End Sub

    ''' <summary>
    ''' Appends one row per Ext_Aclist entry of the device to both grids, starting at row i. The
    ''' service cell and the address layout depend on which of the source and destination are "any",
    ''' single hosts or address/mask pairs.
    ''' </summary>
    Private Sub fetch_extendedacldet(ByVal dev_id As Integer, ByVal i As Integer)

        Dim dbreader As OleDbDataReader
        Dim strsrcAcl, strsrcmsk, strdestacl, strdestmsk, striid, strrawdat As String
        Dim iacl_id As Integer
        Dim iprotnumb As Integer
        Dim iportnum As Integer
        Dim strproto As String = ""
        Dim strrule As String = ""
        Dim blnpermit As Boolean
        Dim stservicetext As String
        Dim blndeny As Boolean
        Dim stinboundandoutbound As String = ""

        Dim cmd6 As New OleDb.OleDbCommand("select * from Ext_Aclist where ref_device = " & dev_id, con)
        dbreader = cmd6.ExecuteReader
        ' Columns are read by position: 0 id, 1 permit, 2 deny, 3 service text, 4 and 5 source
        ' address and mask, 6, 7 and 11 further values, 8 and 9 destination address and mask, 10
        ' the value tested against "UA".
        While dbreader.Read()
            iacl_id = dbreader(0)
            blnpermit = dbreader(1)
            blndeny = dbreader(2)
            stservicetext = dbreader(3)
            strsrcAcl = dbreader(4)
            strsrcmsk = dbreader(5)
            strrawdat = dbreader(6)
            iprotnumb = dbreader(7)
            strdestacl = dbreader(8)
            strdestmsk = dbreader(9)
            striid = dbreader(10)
            iportnum = dbreader(11)
            ' strrule is declared outside the loop. When neither flag is set, it keeps the
            ' previous entry's action, or stays empty for the first entry.
            If blnpermit Then
                strrule = "permit"
            ElseIf blndeny Then
                strrule = "deny"
            End If

            dgdeviceprop.Rows.Add()
            dgdeviceprop.Rows(i).Cells(0).Value = iacl_id

            stinboundandoutbound = fetchinboundandoutbound(dev_id)
            dgdeviceprop.Rows(i).Cells(1).Value = stinboundandoutbound
            dgdeviceprop.Rows(i).Cells(2).Value = "Extended"
            dgdeviceprop.Rows(i).Cells(3).Value = "-"
            dgaclprop.Rows.Add()
            If strsrcAcl = "0.0.0.0" And strsrcmsk = "255.255.255.255" And strdestacl = "0.0.0.0" And strdestmsk = "255.255.255.255" Then
                dgaclprop.Rows(i).Cells(0).Value = strrule
                dgaclprop.Rows(i).Cells(1).Value = "any"
                dgaclprop.Rows(i).Cells(2).Value = "any"
                dgaclprop.Rows(i).Cells(3).Value = stservicetext
                dgaclprop.Rows(i).Cells(4).Value = "-"
                dgaclprop.Rows(i).Cells(5).Value = "-"
            ElseIf strsrcAcl = "0.0.0.0" And strsrcmsk = "255.255.255.255" And strdestmsk = "0.0.0.0" Then

                ' A "UA" value shows "-" for the service. Any other value is joined with the port
                ' number, so a value X with port 80 shows "X 80".
                If striid <> "UA" Then
                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = "any"
                    dgaclprop.Rows(i).Cells(2).Value = strdestacl
                    dgaclprop.Rows(i).Cells(3).Value = striid & " " & iportnum
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"
                ElseIf striid = "UA" Then
                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = "any"
                    dgaclprop.Rows(i).Cells(2).Value = strdestacl
                    dgaclprop.Rows(i).Cells(3).Value = "-"
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"

                End If

            ElseIf strdestacl = "0.0.0.0" And strdestmsk = "255.255.255.255" And strsrcmsk = "0.0.0.0" Then
                If striid <> "UA" Then
                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = strsrcAcl
                    dgaclprop.Rows(i).Cells(2).Value = "any"
                    dgaclprop.Rows(i).Cells(3).Value = striid & " " & iportnum
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"
                ElseIf striid = "UA" Then
                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = strsrcAcl
                    dgaclprop.Rows(i).Cells(2).Value = "any"
                    dgaclprop.Rows(i).Cells(3).Value = "-"
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"
                End If
            ElseIf strdestacl = "0.0.0.0" And strdestmsk = "255.255.255.255" And strsrcmsk <> "0.0.0.0" Then
                If striid <> "UA" Then

                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = strsrcAcl & " " & strsrcmsk
                    dgaclprop.Rows(i).Cells(2).Value = "any"
                    dgaclprop.Rows(i).Cells(3).Value = striid & " " & iportnum
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"
                ElseIf striid = "UA" Then
                    dgaclprop.Rows(i).Cells(0).Value = strrule
                    dgaclprop.Rows(i).Cells(1).Value = strsrcAcl & " " & strsrcmsk
                    dgaclprop.Rows(i).Cells(2).Value = "any"
                    dgaclprop.Rows(i).Cells(3).Value = "-"
                    dgaclprop.Rows(i).Cells(4).Value = "-"
                    dgaclprop.Rows(i).Cells(5).Value = "-"
                    dgaclprop.Rows(i).Cells(6).Value = "-"
                End If
            ElseIf striid <> "UA" Then

                dgaclprop.Rows(i).Cells(0).Value = strrule
                dgaclprop.Rows(i).Cells(1).Value = strsrcAcl & " " & strsrcmsk
                dgaclprop.Rows(i).Cells(2).Value = strdestacl & " " & strdestmsk
                dgaclprop.Rows(i).Cells(3).Value = striid & " " & iportnum
                dgaclprop.Rows(i).Cells(4).Value = "-"
                dgaclprop.Rows(i).Cells(5).Value = "-"
                dgaclprop.Rows(i).Cells(6).Value = "-"
            ElseIf striid = "UA" Then
                dgaclprop.Rows(i).Cells(0).Value = strrule
                dgaclprop.Rows(i).Cells(1).Value = strsrcAcl & " " & strsrcmsk
                dgaclprop.Rows(i).Cells(2).Value = strdestacl & " " & strdestmsk
                dgaclprop.Rows(i).Cells(3).Value = "-"
                dgaclprop.Rows(i).Cells(4).Value = "-"
                dgaclprop.Rows(i).Cells(5).Value = "-"
                dgaclprop.Rows(i).Cells(6).Value = "-"

            End If
            ' One row per entry in each grid. The final i is passed on so the named-list rows
            ' follow the extended ones.
            i = i + 1
        End While

        dbreader.Close()
        fetch_namedacldet(dev_id, i)

    End Sub
    ''' <summary>
    ''' Writes one summary row for the device's named list into dgdeviceprop at index i, then one
    ''' rule row per detail entry into dgaclprop from the same index. The header row and the first
    ''' detail row therefore share index i, and only the detail loop advances it.
    ''' </summary>
    Private Sub fetch_namedacldet(ByVal dev_id As Integer, ByVal i As Integer)
        Dim dbreader As OleDbDataReader
        Dim strnambuf As String
        Dim strinboundandoutbound As String = ""
        Dim strpermitdeny As String
        Dim strsrcip As String = ""
        Dim stservicetext As String = ""
        Dim blnpermit, blndeny As Boolean
        Dim strmode As String = ""
        Dim iaclnum As Integer
        Dim stsrcsubmask, strservicetext, strdestadres, strdestsubmask, stsrcouting, stdestouting, sttypemode As String
        Dim islotsrce As String = ""
        Dim isloetdest As String = ""

        Dim cmd As New OleDb.OleDbCommand("select * from Namd_Aclist where ref_dev =" & dev_id, con)
        dbreader = cmd.ExecuteReader

        ' Only the first Namd_Aclist row of the device is read. A device with no named list adds
        ' no summary row.
        If dbreader.HasRows Then
            dbreader.Read()
            strnambuf = dbreader(0)
            islotsrce = dbreader(1)
            isloetdest = dbreader(2)
            ' Columns 1 and 2 hold the source-side and destination-side values, where "UA" marks
            ' an unassigned side. The "both" text quotes column 2, while the single-direction
            ' texts quote column 4.
            If islotsrce <> "UA" And isloetdest <> "UA" Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(2) & " both inbound and outbound"
            ElseIf islotsrce <> "UA" And isloetdest = "UA" Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(4) & " inbound"
            ElseIf islotsrce = "UA" And isloetdest <> "UA" Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(4) & " outbound"
            ElseIf islotsrce = "UA" And isloetdest = "UA" Then
                strinboundandoutbound = strinboundandoutbound & " " & "-"
            End If
            dgdeviceprop.Rows.Add()
            dgdeviceprop.Rows(i).Cells(0).Value = strnambuf
            dgdeviceprop.Rows(i).Cells(1).Value = strinboundandoutbound
            dgdeviceprop.Rows(i).Cells(2).Value = "Named Access-List"
            dgdeviceprop.Rows(i).Cells(3).Value = "-"
        End If
        dbreader.Close()

        Dim cmdn As New OleDb.OleDbCommand("select * from Namd_Aclist_Det where ref_dev = " & dev_id, con)
        dbreader = cmdn.ExecuteReader
        While dbreader.Read()

            ' Column 0 is read into both the permit flag and the list number. Column 1 gives the
            ' deny flag.
            blndeny = dbreader(1)
            blnpermit = dbreader(0)
            iaclnum = dbreader(0)
            sttypemode = dbreader(2)
            strsrcip = dbreader(3)
            stsrcsubmask = dbreader(4)
            strservicetext = dbreader(5)
            stsrcouting = dbreader(6)
            strdestadres = dbreader(7)
            strdestsubmask = dbreader(8)
            stdestouting = dbreader(9)
            stservicetext = dbreader(10)

            ' As in the extended reader, strmode is declared outside the loop, so an entry with
            ' neither flag repeats the previous action.
            If blnpermit = True Then
                strmode = "permit"
            ElseIf blndeny = True Then
                strmode = "deny"
            End If
            dgaclprop.Rows.Add()
            dgaclprop.Rows(i).Cells(0).Value = strmode

            If strsrcip = "0.0.0.0" And stsrcsubmask = "255.255.255.255" And strdestadres = "0.0.0.0" And strdestsubmask = "255.255.255.255" Then
                dgaclprop.Rows(i).Cells(1).Value = "any"
                dgaclprop.Rows(i).Cells(2).Value = "any"
                dgaclprop.Rows(i).Cells(3).Value = sttypemode
            Else
                dgaclprop.Rows(i).Cells(1).Value = strsrcip
                dgaclprop.Rows(i).Cells(2).Value = strdestadres & " " & strdestsubmask
                dgaclprop.Rows(i).Cells(3).Value = sttypemode
            End If
            i = i + 1

        End While
        dbreader.Close()
    End Sub
    ''' <summary>
    ''' Builds the "Used by" text from the interface table, one piece per interface of the device.
    ''' An ACL number of -1 means none is bound in that direction. For example, interface Fa0/0 with
    ''' inbound 10 and outbound -1 gives " Fa0/0 inbound". Each piece starts with a space, so the
    ''' result has a leading space, and a device with no interfaces gives an empty string.
    ''' </summary>
    Private Function fetchinboundandoutbound(ByVal devid As Integer) As String
        Dim dbreader As OleDbDataReader
        Dim strinboundandoutbound As String = ""
        Dim cmdinbandoutindev As New OleDb.OleDbCommand("select int_name,in_acl_num,out_acl_num from " & riptbl & "" & _
                                                        " where ref=" & devid, con)
        dbreader = cmdinbandoutindev.ExecuteReader
        Dim inin As Integer
        Dim inout As Integer

        While dbreader.Read()
            inin = dbreader(1)
            inout = dbreader(2)
            If inin <> -1 And inout <> -1 Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(0) & " both inbound and outbound"
            ElseIf inin <> -1 And inout = -1 Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(0) & " inbound"
            ElseIf inin = -1 And inout <> -1 Then
                strinboundandoutbound = strinboundandoutbound & " " & dbreader(0) & " outbound"
            ElseIf inin = -1 And inout = -1 Then
                strinboundandoutbound = strinboundandoutbound & " " & "-"
            End If
        End While
        dbreader.Close()
        fetchinboundandoutbound = strinboundandoutbound
    End Function
    ''' <summary>
    ''' Fills a single user row from the variables table and the AAA table. The view name is always
    ''' "None", and a further blank row is added after it.
    ''' </summary>
    Private Sub populate_grid_foruseraccounts()
        Dim strvaluetewt As String
        dgdeviceprop.Rows.Clear()
        dgdeviceprop.Columns.Clear()

        dgdeviceprop.Columns.Add("col1", "UserName")
        dgdeviceprop.Columns(0).Width = 150
        dgdeviceprop.Columns.Add("col2", "Password")
        dgdeviceprop.Columns(1).Width = 150
        dgdeviceprop.Columns.Add("col3", "PrivilegeLevel")
        dgdeviceprop.Columns(2).Width = 150
        dgdeviceprop.Columns.Add("col4", "ViewName")
        dgdeviceprop.Columns(3).Width = 150

        dgdeviceprop.Rows.Add()
        dgdeviceprop.Rows(0).Cells(0).Value = fetch_username()
        dgdeviceprop.Rows(0).Cells(1).Value = fetch_secret_password()
        dgdeviceprop.Rows(0).Cells(2).Value = fetch_privilegelevel()
        dgdeviceprop.Rows(0).Cells(3).Value = "None"
        dgdeviceprop.Rows.Add()

    End Sub

    Private Sub populate_grid_forvtylines()

    End Sub
    ''' <summary>
    ''' Same lookup pattern as fetch_username, for the 'linevty_pass' variable.
    ''' </summary>
    Private Function fetch_vtypass() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim vltext As String
        vltext = "select * from " & rvblestble & " where Config_Variable = 'linevty_pass' "

        da = New OleDbDataAdapter(vltext, con)
        da.Fill(dt)
        Dim strtexttoset As String = ""

        ' The variables table stores one column per device. Only the first matching row is
        ' examined, because of the Exit For after the inner loop. Within that row, the column
        ' whose name equals deviceused, ignoring case, supplies the value. GoTo 100 leaves both
        ' loops at once. No row, no matching column or a DBNull value each give an empty string.
        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtexttoset = IIf(IsDBNull(row(column)), "", row(column))
                    GoTo 100
                End If
            Next
            Exit For
        Next
100:
        dt.Rows.Clear()
        fetch_vtypass = strtexttoset
    End Function
    ''' <summary>
    ''' Relies on dgdeviceprop already having at least three columns from the form designer. This
    ''' view does not rebuild its columns, unlike the others. Three rows are written: host name,
    ''' banner and the password read from the 'user_pass' variable.
    ''' </summary>
    Private Sub populate_grid_fordeviceprop()
        Dim strhostnametext As String = ""
        Dim strbanreedtext As String = ""
        dgdeviceprop.Rows.Clear()
        dgdeviceprop.Rows.Add()
        dgdeviceprop.Rows(0).Cells(0).Value = "1"
        dgdeviceprop.Rows(0).Cells(1).Value = "Host Name"
        dgdeviceprop.Rows.Add()
        strhostnametext = fetch_devicehostname()
        dgdeviceprop.Rows(0).Cells(2).Value = strhostnametext


        dgdeviceprop.Rows(1).Cells(0).Value = "2"
        dgdeviceprop.Rows(1).Cells(1).Value = "Banner"

        dgdeviceprop.Rows.Add()
        strbanreedtext = fetch_bannername()
        dgdeviceprop.Rows(1).Cells(2).Value = strbanreedtext


        dgdeviceprop.Rows(2).Cells(0).Value = "3"
        dgdeviceprop.Rows(2).Cells(1).Value = "Enable Secret Password"
        dgdeviceprop.Rows(2).Cells(2).Value = fetch_secret_password()
    End Sub
    ''' <summary>
    ''' Renames the first three designer columns and appends two more. Load calls it only once,
    ''' while Activated calls fetch_mplsdet directly, so the extra columns are not added again on
    ''' each activation.
    ''' </summary>
    Private Sub populategridfor_mpls()

        dgdeviceprop.Columns(0).HeaderText = "Sr. No."
        dgdeviceprop.Columns(1).HeaderText = "Device Name"
        dgdeviceprop.Columns(2).HeaderText = "Interface Name"

        Dim ancol1 As New DataGridViewTextBoxColumn
        ancol1.HeaderText = "MPLS enable"
        dgdeviceprop.Columns.Add(ancol1)
        dgdeviceprop.Columns(3).Width = 125
        Dim ancol2 As New DataGridViewTextBoxColumn
        ancol2.HeaderText = "MPLS Protocol"
        dgdeviceprop.Columns.Add(ancol2)
        dgdeviceprop.Columns(4).Width = 125

        fetch_mplsdet()
    End Sub
    ''' <summary>
    ''' Row 0 is pre-filled with "1" and the device name. The first non-loopback interface then
    ''' overwrites it. Each interface that is written adds a new row ahead of the counter, so the
    ''' grid keeps one extra row. For example, two non-loopback interfaces give rows numbered 1 and
    ''' 2 and a third empty row.
    ''' </summary>
    Private Sub fetch_mplsdet()
        dgdeviceprop.Rows.Clear()
        dgdeviceprop.Rows.Add()
        Dim stmpls As String
        Dim i As Integer
        Dim sinterfacename As String
        Dim strproto As String
        dgdeviceprop.Rows(i).Cells(0).Value = "1"
        dgdeviceprop.Rows(i).Cells(1).Value = deviceused
        Dim iddev As Integer
        ' The device number comes from the device table. If the name is unknown, it is 0.
        iddev = functoret_devnumfrom_routdevtable(deviceused)

        Dim cmdmpls As New OleDbCommand("select * from MPLS_prot_det where dev_num=" & iddev, con)
        Dim dbreadermpls As OleDb.OleDbDataReader
        dbreadermpls = cmdmpls.ExecuteReader
        Dim sttonueint As String
        While dbreadermpls.Read()
            Dim inttype As String
            inttype = dbreadermpls(1)
            sttonueint = inttype
            ' The raw interface name from column 1 is passed through functocheck_waninterfaces for
            ' display. The loopback test still uses the raw name.
            sttonueint = functocheck_waninterfaces(sttonueint)
            ' Interfaces whose names contain "LOOPBACK", in any case, are left out and do not
            ' advance the counter.
            If InStr(UCase(inttype), "LOOPBACK") = 0 Then
                dgdeviceprop.Rows.Add()


                dgdeviceprop.Rows(i).Cells(0).Value = i + 1
                dgdeviceprop.Rows(i).Cells(1).Value = deviceused

                dgdeviceprop.Rows(i).Cells(2).Value = sttonueint
                ' Column 2 is used as a flag for the enabled text. Column 3 gives the protocol,
                ' with DBNull shown as empty.
                If dbreadermpls(2) Then
                    stmpls = "Enabled"
                Else
                    stmpls = "Not enabled"
                End If
                dgdeviceprop.Rows(i).Cells(3).Value = stmpls
                dgdeviceprop.Rows(i).Cells(4).Value = IIf(IsDBNull(dbreadermpls(3)), "", dbreadermpls(3))
                i = i + 1
            End If
        End While
        dbreadermpls.Close()
    End Sub
    ''' <summary>
    ''' Reads the 'user_pass' variable for the current device. Both the user-account view and the
    ''' device-properties view use it.
    ''' </summary>
    Private Function fetch_secret_password() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim vltext As String
        vltext = "select * from " & rvblestble & " where Config_Variable = 'user_pass' "

        da = New OleDbDataAdapter(vltext, con)
        da.Fill(dt)
        Dim strtexttoset As String = ""

        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtexttoset = IIf(IsDBNull(row(column)), "", row(column))
                    GoTo 100
                End If
            Next
            Exit For
        Next
100:
        dt.Rows.Clear()
        fetch_secret_password = strtexttoset
    End Function
    ''' <summary>
    ''' Reads the 'user_name' variable for the current device, using the same column-by-device
    ''' lookup.
    ''' </summary>
    Private Function fetch_username() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim vltext As String
        vltext = "select * from " & rvblestble & " where Config_Variable = 'user_name' "

        da = New OleDbDataAdapter(vltext, con)
        da.Fill(dt)
        Dim strtexttoset As String = ""

        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtexttoset = IIf(IsDBNull(row(column)), "", row(column))
                    GoTo 100
                End If
            Next
            Exit For
        Next
100:
        dt.Rows.Clear()
        fetch_username = strtexttoset
    End Function
    ''' <summary>
    ''' Reads the 'hostname' variable for the current device.
    ''' </summary>
    Private Function fetch_devicehostname() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim vlt As String = ""
        vlt = "select * from " & rvblestble & " where Config_Variable = 'hostname' "

        da = New OleDbDataAdapter(vlt, con)
        da.Fill(dt)
        Dim strtexttoset As String = ""

        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtexttoset = IIf(IsDBNull(row(column)), "", row(column))
                    GoTo 100
                End If
            Next
            Exit For
        Next
100:
        dt.Rows.Clear()
        fetch_devicehostname = strtexttoset
    End Function
    ''' <summary>
    ''' Reads the 'banner' variable for the current device.
    ''' </summary>
    Private Function fetch_bannername() As String
        Dim dt As New DataTable
        Dim da As OleDbDataAdapter
        Dim vlt As String
        vlt = "select * from " & rvblestble & " where Config_Variable = 'banner' "

        da = New OleDbDataAdapter(vlt, con)
        da.Fill(dt)
        Dim strtexttoset As String = ""

        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtexttoset = IIf(IsDBNull(row(column)), "", row(column))
                    GoTo 100
                End If

            Next
            Exit For
        Next
100:
        dt.Rows.Clear()
        fetch_bannername = strtexttoset
    End Function
    ''' <summary>
    ''' Needs a selected row before it opens an editor. The search stops at the first selected row.
    ''' In "ro" and "mpls" mode it opens the device-properties editor, and in "ua" mode the
    ''' user-account editor. Other modes do nothing after the check.
    ''' </summary>
    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        Dim i As Integer

        If dgdeviceprop.Rows.Count = 0 Then
            MsgBox("Interface lis not found", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If

        Dim iselectionrow As Integer = -1

        For i = 0 To dgdeviceprop.Rows.Count - 1
            If dgdeviceprop.Rows(i).Selected Then
                iselectionrow = i
                Exit For
            End If
        Next
        If (iselectionrow = -1) Then
            MsgBox("Please select a row for editing device properties", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If strtemptext = "ro" Or strtemptext = "mpls" Then

            ' blnbutendis is shared state. While it is True, FormClosing cancels closing by the
            ' user and Activated leaves the buttons as they are.
            blnbutendis = True
            butadd.Enabled = False
            butedit.Enabled = False
            Dim fdevpropt As New frmdevproperties()
            fdevpropt.Show()


        ElseIf strtemptext = "ua" Then
            blnbutendis = True
            butadd.Enabled = False
            butedit.Enabled = False
            Dim fua As New frmadduseraccount()
            fua.Show()
        End If

    End Sub
    ''' <summary>
    ''' Returns column 8 of the first AAA row for the device, as text. DBNull, no row and an unknown
    ''' device all give "0", and a level of 15 gives "15".
    ''' </summary>
    Private Function fetch_privilegelevel() As String
        Dim retval As String
        Dim devid As Integer
        devid = functoret_devnumfrom_routdevtable(deviceused)
        Dim accmd As New OleDb.OleDbCommand("select * from aaaservtbl where dev_no=" & devid, con)
        Dim dbreaderaaa As OleDbDataReader
        Dim ilevel As Integer

        dbreaderaaa = accmd.ExecuteReader
        If dbreaderaaa.HasRows Then
            dbreaderaaa.Read()
            ilevel = IIf(IsDBNull(dbreaderaaa(8)), 0, dbreaderaaa(8))
        End If
        dbreaderaaa.Close()
        retval = ilevel
        Return retval
    End Function
    ''' <summary>
    ''' Returns column 0 of the first device-table row with this name, or 0 when none matches.
    ''' </summary>
    Private Function functoret_devnumfrom_routdevtable(ByVal rout_dev As String) As Integer
        Dim objcom As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        objcom.Parameters.AddWithValue("?", If(rout_dev, ""))
        Dim dbreader As OleDbDataReader
        dbreader = objcom.ExecuteReader
        Dim iitemnum As Integer
        If dbreader.HasRows Then
            dbreader.Read()
            iitemnum = dbreader(0)

        End If
        dbreader.Close()
        Return iitemnum
    End Function

    ''' <summary>
    ''' In "ua" mode, opens the user-account editor and locks the buttons like butedit. In "acl"
    ''' mode, opens the rule editor and disposes this form, so the access view is rebuilt only when
    ''' a new instance is created.
    ''' </summary>
    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        If strtemptext = "ua" Then
            blnbutendis = True
            butadd.Enabled = False
            butedit.Enabled = False
            Dim fua As New frmadduseraccount()
            fua.Show()
        ElseIf strtemptext = "acl" Then
            Dim fp As New frmaclrule()
            fp.Show()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Activated fires again whenever the form regains focus, for example after a child editor is
    ''' closed. Each pass re-queries the data so edits made elsewhere are shown.
    ''' </summary>
    Private Sub frmadditionaltask_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If strtemptext = "ro" Then
            populate_grid_fordeviceprop()
        ElseIf strtemptext = "ua" Then
            populate_grid_foruseraccounts()
        ElseIf strtemptext = "vty" Then
            populate_grid_forvtylines()
        ElseIf strtemptext = "acl" Then
            populate_grid_for_acl()
        ElseIf strtemptext = "mpls" Then
            fetch_mplsdet()
        End If
        ' The buttons are reset only once blnbutendis is False again. In "mpls" and "ro" mode,
        ' only editing is allowed.
        If blnbutendis = False Then
            If strtemptext = "mpls" Or strtemptext = "ro" Then
                butadd.Enabled = False
                butedit.Enabled = True
                butdelete.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only closing by the user is checked. Closing the form in code or on shutdown passes through.
    ''' When no editor is open, the shared blnisfrunning flag is cleared. Otherwise the close is
    ''' cancelled.
    ''' </summary>
    Private Sub frmadditionaltask_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cancelval As Boolean = e.Cancel
        If e.CloseReason = CloseReason.UserClosing Then
            If blnbutendis = False Then
                blnisfrunning = False
                cancelval = False

            Else
                cancelval = True
                e.Cancel = cancelval
            End If

        End If
    End Sub

    ''' <summary>
    ''' Starts with both main buttons disabled and the rule grid hidden. Each mode then enables its
    ''' own buttons and fills the grid. Only "acl" mode makes the window taller, from 284 to 516
    ''' pixels, so the rule grid fits below.
    ''' </summary>
    Private Sub frmadditionaltask_Load(sender As Object, e As EventArgs) Handles Me.Load
        butadd.Enabled = False
        butedit.Enabled = False
        Me.Size = New System.Drawing.Size(633, 284)

        dgaclprop.Visible = False
        If strtemptext = "ro" Then
            butedit.Enabled = True
            populate_grid_fordeviceprop()
            lbldevtext.Text = "Device Properties"
        ElseIf strtemptext = "ua" Then
            populate_grid_foruseraccounts()
            butadd.Enabled = True
            butedit.Enabled = True
            butdelete.Enabled = True
            lbldevtext.Text = "User Accounts/View"
        ElseIf strtemptext = "acl" Then
            Me.Size = New System.Drawing.Size(633, 516)
            populate_grid_for_acl()
            dgaclprop.Visible = True
            butadd.Enabled = True
            butedit.Enabled = False
            butdelete.Enabled = False
            lbldevtext.Text = "Access Rules"
        ElseIf strtemptext = "mpls" Then
            butedit.Enabled = True
            populategridfor_mpls()
            lbldevtext.Text = "MPLS Properties"
        End If
    End Sub

    ''' <summary>
    ''' Goes through FormClosing as a user close, so it is refused while blnbutendis is True.
    ''' </summary>
    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub
End Class
