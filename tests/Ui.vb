Imports System.Reflection

''' <summary>
''' Drives the program's forms as a user does: pumps their messages, and answers a form that opens
''' modally (ShowDialog, MsgBox) from a timer that runs inside that form's own message loop.
''' </summary>
Module Ui

    Private ReadOnly lstFailures As New List(Of Exception)
    Private ReadOnly lstWatchers As New List(Of Timer)

    ''' <summary>Pumps window messages until blnDone holds; fails after intSeconds.</summary>
    Sub Pump(blnDone As Func(Of Boolean), Optional intSeconds As Integer = 60)
        Dim dtmEnd As Date = Date.Now.AddSeconds(intSeconds)
        ' A modal form that nobody answers would keep DoEvents from returning: it is closed when the time is up.
        Using tmrWatchdog As New Timer With {.Interval = intSeconds * 1000}
            AddHandler tmrWatchdog.Tick,
                Sub()
                    tmrWatchdog.Stop()
                    lstFailures.Add(New TimeoutException("An unexpected modal form was left open"))
                    Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)?.Dispose()
                End Sub
            tmrWatchdog.Start()
            Do Until blnDone()
                If Date.Now > dtmEnd Then Throw New TimeoutException("The form did not reach the expected state")
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Using
    End Sub

    ''' <summary>Pumps window messages for a while.</summary>
    Sub Wait(intMilliseconds As Integer)
        Dim dtmEnd As Date = Date.Now.AddMilliseconds(intMilliseconds)
        Pump(Function() Date.Now > dtmEnd)
    End Sub

    ''' <summary>
    ''' Runs act once a form of type T is shown and done with its set-up (its Activated handler has
    ''' run and is no longer on the stack). A failure inside act is kept for Check and the form is
    ''' disposed, so the caller's ShowDialog returns.
    ''' </summary>
    Sub WhenShown(Of T As Form)(act As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Answers the message box (MsgBox, MessageBox.Show) with strButton once it is shown, after act has seen it.</summary>
    Sub WhenMessageBox(strButton As String, Optional act As Action(Of Form) = Nothing)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      If act IsNot Nothing Then act(f)
                      Click_Button(f, strButton)
                  End Sub)
    End Sub

    ''' <summary>Closes the next frmBitaco with OK, after act has seen its title and text.</summary>
    Sub WhenBitaco(act As Action(Of String, String))
        WhenShown(Of frmBitaco)(
            Sub(f)
                act(f.lblEncBitaco.Text, f.txtBitaco.Text)
                f.btnOK.PerformClick()
            End Sub)
    End Sub

    Private Sub WhenShown(blnWanted As Func(Of Form, Boolean), act As Action(Of Form))
        Dim tmrWatch As New Timer With {.Interval = 50}
        Dim dtmGiveUp As Date = Date.Now.AddSeconds(90)
        lstWatchers.Add(tmrWatch)
        AddHandler tmrWatch.Tick,
            Sub()
                Dim frmFound As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) blnWanted(f) AndAlso f.Visible AndAlso Is_Ready(f))
                If frmFound Is Nothing AndAlso Date.Now > dtmGiveUp Then
                    ' The awaited form never came: the modal form in its place is closed, so the test ends.
                    tmrWatch.Stop()
                    lstFailures.Add(New TimeoutException("The awaited form was not shown"))
                    Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)?.Dispose()
                End If
                If frmFound Is Nothing Then Exit Sub
                tmrWatch.Stop()
                tmrWatch.Dispose()
                lstWatchers.Remove(tmrWatch)
                Try
                    act(frmFound)
                Catch ex As Exception
                    lstFailures.Add(ex)
                    frmFound.Dispose()
                End Try
            End Sub
        tmrWatch.Start()
    End Sub

    Private Function Is_Ready(frmForm As Form) As Boolean
        Dim fldFirstTime As FieldInfo = frmForm.GetType().GetField("blnFirstTime", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fldFirstTime IsNot Nothing AndAlso CBool(fldFirstTime.GetValue(frmForm)) Then Return False
        Return Not New StackTrace().GetFrames().Any(
            Function(fr) fr.GetMethod() IsNot Nothing AndAlso fr.GetMethod().DeclaringType Is frmForm.GetType() AndAlso
                         (fr.GetMethod().Name.EndsWith("_Activated") OrElse fr.GetMethod().Name.EndsWith("_Load")))
    End Function

    ''' <summary>The user brings the form to the front again: its Activated event runs.</summary>
    Sub Focus_Again(frmForm As Form)
        GetType(Form).GetMethod("OnActivated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmForm, {EventArgs.Empty})
    End Sub

    ''' <summary>The user double-clicks the control.</summary>
    Sub Double_Click(ctlX As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctlX, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks the message box's button that reads strButton.</summary>
    Sub Click_Button(frmBox As Form, strButton As String)
        Dim btnFound As Button = All_Controls(frmBox).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = strButton)
        btnFound.PerformClick()
    End Sub

    Function All_Controls(ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All_Controls(c)))
    End Function

    ''' <summary>Rethrows the first failure met inside a modal form, and forgets them and the forms still awaited.</summary>
    Sub Check()
        ' A form awaited in vain must not be answered in a later test.
        For Each tmrWatch In lstWatchers.ToArray()
            tmrWatch.Dispose()
        Next
        lstWatchers.Clear()
        Dim arrFailures = lstFailures.ToArray()
        lstFailures.Clear()
        If arrFailures.Length > 0 Then Throw New Exception("Inside a modal form: " & arrFailures(0).Message, arrFailures(0))
    End Sub

    ''' <summary>Where the program keeps a file named &lt;exe name&gt;strSuffix.</summary>
    Function Program_File(strSuffix As String) As String
        Return IO.Path.Combine(Application.StartupPath, Assembly.GetEntryAssembly().GetName().Name & strSuffix)
    End Function

End Module
