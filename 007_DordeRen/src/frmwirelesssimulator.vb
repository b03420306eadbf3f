' Declares the designer-managed side of a Windows Forms window: the labels, check boxes, text
' boxes, panels, table layout and picture box it contains, plus private flags, text fields and
' window-message constants for the rest of the partial class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers elsewhere in the class attach through Handles clauses, and
    ''' assigning a new control to a field moves those handlers to it.
    ''' </summary>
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
    ''' Class-level Dim fields are private to the form; the Booleans start False and the strings
    ''' start as Nothing until assigned.
    ''' </summary>
    Dim expandFlag As Boolean
    Dim expandManualFlag As Boolean
    Dim strtemptext As String
    Dim strradiustext As String

    Private Const SC_RESTORE As Integer = 0
    ''' <summary>
    ''' WM_SIZE is the Win32 message sent after a window is resized, and SIZE_MINIMIZED and
    ''' SIZE_MAXIMIZED are the native values its wParam carries.
    ''' </summary>
    Private Const WM_SIZE As Integer = &H5
    Private Const SIZE_MINIMIZED As Integer = 1
    Private Const SIZE_MAXIMIZED As Integer = 2

End Class
