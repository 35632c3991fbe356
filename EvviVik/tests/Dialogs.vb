Imports System.Windows.Forms

''' <summary>
''' Answers a modal dialog a job opens (a message box, an input box, a file dialog, frmOPTMSG), the
''' way an operator would: once a dialog with a button of the caption given has been up a second,
''' its text box (an input box's entry, a file dialog's file name box) gets the text when one is
''' given, and the button is pressed. A WinForms timer does it, so it runs in the dialog's own
''' message loop on the test's thread. Call it just before the step that opens the dialog, once for
''' each dialog the step opens.
''' </summary>
Public Class Dialogs

    Public Shared Sub Answer(ByVal sButton As String, Optional ByVal sText As String = Nothing)
        Dim Seen As Integer = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                Dim btn As Button = If(dlg Is Nothing, Nothing, All(dlg).OfType(Of Button).FirstOrDefault(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = sButton))
                If btn Is Nothing Then Exit Sub
                ' A file dialog lists its folder in the background first; pressing Open before
                ' that is done hangs it.
                Seen += 1
                If Seen < 5 Then Exit Sub
                tmr.Stop()
                tmr.Dispose()
                If sText IsNot Nothing Then
                    All(dlg).First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = sText
                End If
                btn.PerformClick()
            End Sub
        tmr.Start()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) (New Control() {k}).Concat(All(k)))
    End Function

    ''' <summary>Types Digits on the keypad (frmKeypad) when it next opens and presses ENTER.</summary>
    Public Shared Sub KeyIn(ByVal Digits As String)
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As EvviVik.frmKeypad = Application.OpenForms.OfType(Of EvviVik.frmKeypad).FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Exit Sub
                tmr.Stop()
                tmr.Dispose()
                Dim pad As EvviVik.ctlKeypad2 = dlg.ctlKeypad21
                pad.btnClear.PerformClick()
                For Each c As Char In Digits
                    CType(If(c = "."c, pad.btnDot, pad.Controls.Find("btn" & c, True)(0)), Button).PerformClick()
                Next
                pad.btnEnter.PerformClick()
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Until the timer it returns is disposed, every other modal dialog that opens is recorded in
    ''' Seen by its message and answered: an operator message (frmOPTMSG) with its affirmative
    ''' button, a message box (the errors SafelyDisplayError shows) with OK. A modal form with no OK
    ''' button (the EULA the start answers, a modal screen such as MACHINE TEST) is left alone.
    ''' </summary>
    Public Shared Function Prompts(ByVal Seen As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not TypeOf f Is EvviVik.frmKeypad)
                If dlg Is Nothing Then Exit Sub
                If TypeOf dlg Is EvviVik.frmOPTMSG Then
                    Seen.Add(CType(dlg, EvviVik.frmOPTMSG).lblMessageLabel.Text)
                    CType(dlg, EvviVik.frmOPTMSG).btnAffirmative.PerformClick()
                Else
                    Dim btn As Button = dlg.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                    If btn Is Nothing Then Exit Sub
                    ' Mono's message box draws its text itself and keeps it in this field.
                    Dim fText As Reflection.FieldInfo = dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Seen.Add(If(fText IsNot Nothing, CStr(fText.GetValue(dlg)), dlg.GetType.Name & " " & dlg.Text))
                    btn.PerformClick()
                End If
            End Sub
        tmr.Start()
        Return tmr
    End Function
End Class
