' Declares the controls of a Windows Forms window and a small amount of per-form state. Each
' control is a Friend WithEvents field, so handlers elsewhere in the partial class can bind to it
' with Handles clauses, and other code in the same assembly can reach it. These fields only hold
' references: they stay Nothing until the code that creates the controls and places them on the
' form has run, so any access has to come after that setup. Below the controls sit two Boolean
' flags, two strings and constants, three of which match Win32 WM_SIZE message values used for
' reacting to window resizing.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one of them detaches any
    ''' Handles-bound handlers from the old instance and attaches them to the new one, so replacing
    ''' a control at run time keeps its handlers wired.
    ''' </summary>
    Friend WithEvents tblmain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents piclogo As System.Windows.Forms.PictureBox
    Friend WithEvents panelnav3 As System.Windows.Forms.Panel
    Friend WithEvents lbldisplay As System.Windows.Forms.Label
    Friend WithEvents panelnav1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcommands As System.Windows.Forms.Button
    Friend WithEvents butrefresh As System.Windows.Forms.Button
    Friend WithEvents butlogout As System.Windows.Forms.Button
    Friend WithEvents butping As System.Windows.Forms.Button
    Friend WithEvents butsaveconf As System.Windows.Forms.Button
    Friend WithEvents butmanagement As System.Windows.Forms.Button
    Friend WithEvents butfeedback As System.Windows.Forms.Button
    Friend WithEvents butsecurity As System.Windows.Forms.Button
    Friend WithEvents butwireless As System.Windows.Forms.Button
    Friend WithEvents butcontroller As System.Windows.Forms.Button
    Friend WithEvents butwlans As System.Windows.Forms.Button
    Friend WithEvents butmonitor As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents panelnav2 As System.Windows.Forms.Panel
    Friend WithEvents treDevices As System.Windows.Forms.TreeView
    Friend WithEvents panelnav5 As System.Windows.Forms.Panel
    Friend WithEvents tblwlans As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' No typed column fields are declared for this grid, so code reaching its columns has to go
    ''' through its Columns collection by index or name.
    ''' </summary>
    Friend WithEvents dgwlans As System.Windows.Forms.DataGridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butgo As System.Windows.Forms.Button
    Friend WithEvents cbowlans As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblcurfilter As System.Windows.Forms.Label
    Friend WithEvents panelwlannew As System.Windows.Forms.Panel
    Friend WithEvents panelinterfaceedit As System.Windows.Forms.Panel
    Friend WithEvents lblinteditmacaddr As System.Windows.Forms.Label
    Friend WithEvents lblinteditiname As System.Windows.Forms.Label
    Friend WithEvents txtsecdhcpserver As System.Windows.Forms.TextBox
    Friend WithEvents txtprimarydhcpserver As System.Windows.Forms.TextBox
    Friend WithEvents cbointeditaclname As System.Windows.Forms.ComboBox
    Friend WithEvents lblinteditaclname As System.Windows.Forms.Label
    Friend WithEvents lblsecdhcpserver As System.Windows.Forms.Label
    Friend WithEvents lblprimarydhcpserver As System.Windows.Forms.Label
    Friend WithEvents txtinteditgateway As System.Windows.Forms.TextBox
    Friend WithEvents txtinteditnetmask As System.Windows.Forms.TextBox
    Friend WithEvents txtinteditipadd As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These are plain TextBoxes, so they accept any text; nothing in these declarations limits
    ''' VLAN IDs, port numbers or addresses to a numeric range, and any such checking has to be done
    ''' by the code that reads the Text.
    ''' </summary>
    Friend WithEvents txtinteditvlanid As System.Windows.Forms.TextBox
    Friend WithEvents lblinteditgateway As System.Windows.Forms.Label
    Friend WithEvents lblinteditnetmask As System.Windows.Forms.Label
    Friend WithEvents lblinteditipadd As System.Windows.Forms.Label
    Friend WithEvents lblinteditvlanid As System.Windows.Forms.Label
    Friend WithEvents txtinteditportnum As System.Windows.Forms.TextBox
    Friend WithEvents lblinteditportnum As System.Windows.Forms.Label
    Friend WithEvents txtquarantinevlanid As System.Windows.Forms.TextBox
    Friend WithEvents lblinteditquantinevlanid As System.Windows.Forms.Label
    Friend WithEvents chkquarantine As System.Windows.Forms.CheckBox
    Friend WithEvents lblquarantine As System.Windows.Forms.Label
    Friend WithEvents lblinteditmacadd As System.Windows.Forms.Label
    Friend WithEvents lblinteditintname As System.Windows.Forms.Label
    Friend WithEvents lblacllist As System.Windows.Forms.Label
    Friend WithEvents lbldhcpinfo As System.Windows.Forms.Label
    Friend WithEvents lblinteditintadd As System.Windows.Forms.Label
    Friend WithEvents lblinteditphyinfo As System.Windows.Forms.Label
    Friend WithEvents lblinteditconfiguration As System.Windows.Forms.Label
    Friend WithEvents lblinteditgeninfo As System.Windows.Forms.Label
    Friend WithEvents tabwlan As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents blpriorityorderauthentication1 As System.Windows.Forms.Label
    Friend WithEvents lblpriorityordernotused As System.Windows.Forms.Label
    Friend WithEvents lblpriorityorderauthentication As System.Windows.Forms.Label
    Friend WithEvents lblpriorityorder As System.Windows.Forms.Label
    Friend WithEvents panelwireless As System.Windows.Forms.Panel
    Friend WithEvents lblwirelessglobalassignment As System.Windows.Forms.Label
    Friend WithEvents lblwirelessgn As System.Windows.Forms.Label
    Friend WithEvents lblwirelessan As System.Windows.Forms.Label
    Friend WithEvents txtwirelesstimers As System.Windows.Forms.TextBox
    Friend WithEvents lblwirelessentries As System.Windows.Forms.Label
    ''' <summary>
    ''' Fields for columns let code refer to a column directly rather than by index or name. A
    ''' column belongs to whichever grid's Columns collection it is added to, not to the field
    ''' declared next to it.
    ''' </summary>
    Friend WithEvents dgwirelssallaps As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' These columns are declared as DataGridViewTextBoxColumn, so their cells show and edit values
    ''' as text.
    ''' </summary>
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblwirelessnumofaps As System.Windows.Forms.Label
    ''' <summary>
    ''' A LinkLabel raises LinkClicked when its link is clicked, and WithEvents is what lets a
    ''' handler in this class bind to that event through a Handles clause.
    ''' </summary>
    Friend WithEvents lblwirelessclearfilter As System.Windows.Forms.LinkLabel
    Friend WithEvents lblwirelesschangefilter As System.Windows.Forms.LinkLabel
    Friend WithEvents lblwirelesscurfilter As System.Windows.Forms.Label
    Friend WithEvents lblwirelessallaps As System.Windows.Forms.Label
    Friend WithEvents panelmediastream As System.Windows.Forms.Panel
    Friend WithEvents butmediastreamgeneral As System.Windows.Forms.Button
    Friend WithEvents txtsessionannnote As System.Windows.Forms.TextBox
    Friend WithEvents txtsessionannphone As System.Windows.Forms.TextBox
    Friend WithEvents txtsessionannemail As System.Windows.Forms.TextBox
    Friend WithEvents txtsessionannurl As System.Windows.Forms.TextBox
    Friend WithEvents lblsessionannnote As System.Windows.Forms.Label
    Friend WithEvents lblsessionannphone As System.Windows.Forms.Label
    Friend WithEvents lblsessionannemail As System.Windows.Forms.Label
    Friend WithEvents lblsessionannurl As System.Windows.Forms.Label
    Friend WithEvents chksessionannstate As System.Windows.Forms.CheckBox
    Friend WithEvents lblsessionannstate As System.Windows.Forms.Label
    Friend WithEvents lblsessionmessage As System.Windows.Forms.Label
    Friend WithEvents chkmulticastdirectfeature As System.Windows.Forms.CheckBox
    Friend WithEvents lblmulticastdirectfeature As System.Windows.Forms.Label
    Friend WithEvents lblmediastreamgeneral As System.Windows.Forms.Label
    Friend WithEvents panelmonitormain As System.Windows.Forms.Panel
    Friend WithEvents tblcontent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelnav4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblcontrollersummary As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents piccontroller As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' A Dim at class level makes a Private instance field, so each open form keeps its own copy. A
    ''' Boolean field starts as False, so any code that reads it before it is first set sees False.
    ''' </summary>
    Dim expandFlag As Boolean 'this is for the tree collapse/expand maximize

    ''' <summary>
    ''' Kept separate from expandFlag so the two can hold different values. Like expandFlag, it
    ''' starts as False.
    ''' </summary>
    Dim expandManualFlag As Boolean

    ''' <summary>
    ''' Declared without an initializer, so it holds Nothing until assigned. The &amp; operator
    ''' treats Nothing as an empty string, but calling a member such as Length on it before
    ''' assignment throws a NullReferenceException.
    ''' </summary>
    Dim strtemptext As String

    'This is to save all the text from the various pages in the overview resource inventory report
    Dim strradiustext As String

    ''' <summary>
    ''' Declared without an As clause, so its type comes from the Integer literal. Like the other
    ''' Const members, it is Private by default.
    ''' </summary>
    Const SC_RESTORE = 0
    ''' <summary>
    ''' WM_SIZE is the Win32 message a window receives after its size changes. Code that checks
    ''' incoming message numbers against this constant can react to minimizing and maximizing.
    ''' </summary>
    Const WM_SIZE As Integer = &H5
    ''' <summary>
    ''' WM_SIZE carries the kind of resize in its wParam. For example, a WM_SIZE whose wParam is 1
    ''' means the window was minimized, and one whose wParam is 2 means it was maximized.
    ''' </summary>
    Const SIZE_MINIMIZED As Integer = 1
    ''' <summary>
    ''' Comparing wParam against this value picks out the maximized case, which is separate from the
    ''' minimized case above.
    ''' </summary>
    Const SIZE_MAXIMIZED As Integer = 2

End Class
