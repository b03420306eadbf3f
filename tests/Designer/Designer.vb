Imports System.Reflection
Imports Xunit
Imports dllfornetdes

' Drives the network designer as a user does. Its handlers are Private, so they are called by name;
' each modal window they open (message box, input box, dialog) is answered in turn.
Partial Public Class DesignerTests
    Implements IDisposable

    Private ReadOnly frm As frmdesmain = OpenDesigner()

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    Private Shared Function OpenDesigner() As frmdesmain
        Dim des As New clsnetdes
        des.getdatabase_path = Ui.Folder
        des.callingmainform()
        Db.Con = Function() ModNwDes.con
        Return CType(Application.OpenForms("frmdesmain"), frmdesmain)
    End Function

    ' Runs action; the modal windows it opens get the answers in order, and there must be as many.
    Private Shared Sub Answering(action As Action, ParamArray answers() As Action(Of Form))
        Dim texts = Ui.Closing(action, answers)
        Assert.True(texts.Count = answers.Length, "windows answered: " & String.Join(" | ", texts))
    End Sub

    ' Drops a tree item (a device model or a connector) on picnetwork at x, y. treDevices_MouseDown drags a bitmap:
    ' DoDragDrop hands the target a data object that holds it under its type's name, and the drop lands only when
    ' DragEnter takes it.
    Private Shared Sub Drop(frm As frmdesmain, item As String, x As Integer, y As Integer, ParamArray answers() As Action(Of Form))
        frm.GetType().GetField("seldev", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, item)
        ModNwDes.seldevcat = item
        Dim pt As Point = frm.picnetwork.PointToScreen(New Point(x, y))
        Cursor.Position = pt
        Dim e As New DragEventArgs(New DataObject(New Bitmap(1, 1)), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.None)
        Ui.Run(frm, "picnetwork_DragEnter", frm.picnetwork, e)
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        Answering(Sub() Ui.Run(frm, "picnetwork_DragDrop", frm.picnetwork, e), answers)
    End Sub

    ' A mouse button pressed on picnetwork at x, y.
    Private Shared Sub Mouse(frm As frmdesmain, button As MouseButtons, x As Integer, y As Integer, ParamArray answers() As Action(Of Form))
        Answering(Sub() Ui.Run(frm, "picnetwork_MouseDown", frm.picnetwork, New MouseEventArgs(button, 1, x, y, 0)), answers)
    End Sub

    ' R1 and R2 (2620XM, R1 with two serial interfaces) and SW1 (2950) at 100,100, 300,100 and 200,300.
    Private Shared Sub PlaceDevices(frm As frmdesmain)
        Drop(frm, "2620XM", 100, 100, Type("R1"), Slot("0 Serial and 1"))
        Drop(frm, "2620XM", 300, 100, Type("R2"), Slot("0 Serial"))
        Drop(frm, "2950", 200, 300, Type("SW1"))
    End Sub

    ' A connector dropped on the device at x1, y1 and taken to the device at x2, y2.
    Private Shared Sub Connect(frm As frmdesmain, connector As String, x1 As Integer, y1 As Integer, if1 As String, x2 As Integer, y2 As Integer, if2 As String)
        Drop(frm, connector, x1 + 10, y1 + 10, Pick(if1))
        Mouse(frm, MouseButtons.Left, x2 + 10, y2 + 10, Pick(if2))
    End Sub

    ' Answers: a card slot, an interface, the file name of a save or open dialog, the text of an input box.
    Private Shared Function Slot(card As String) As Action(Of Form)
        Return Sub(f)
                   CType(f.Controls.Find("cmbwanslot1", True)(0), ComboBox).SelectedItem = card
                   CType(f, frmSlotSel).cmdok.PerformClick()
               End Sub
    End Function

    Private Shared Function Pick(interfacename As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, frminterfaces).lstFreeInterfaces.SelectedItem = interfacename
                   CType(f, frminterfaces).cmdselect.PerformClick()
               End Sub
    End Function

    Private Shared Function Type(text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox).First().Text = text
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function
End Class
