Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports YA0209.modYA0209

''' <summary>
''' Runs the program's windows for the tests: every step on one thread that owns the windows, the
''' main form started as My.MyApplication starts it, and the modal dialogs answered by the test
''' (message boxes are recorded in glstMessages and answered with OK / gdlgYesNo).
''' </summary>
Friend Module FormDriver

    Friend glstMessages As New List(Of String)
    Friend gdlgYesNo As DialogResult = DialogResult.Yes
    ''' <summary>Answers any other modal dialog (it closes the dialog itself).</summary>
    Friend gsubDialog As Action(Of Form)

    Private ReadOnly mque As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private mthd As Thread
    Private WithEvents mtmr As Windows.Forms.Timer
    Private ReadOnly mlstAnswered As New List(Of Form)

    ''' <summary>Runs act on the UI thread and waits for it; its exception is thrown here.</summary>
    Friend Sub subRunUI(ByVal act As Action)
        If mthd Is Nothing Then
            mthd = New Thread(Sub()
                                  For Each a As Action In mque.GetConsumingEnumerable()
                                      a()
                                  Next
                              End Sub)
            mthd.IsBackground = True
            mthd.SetApartmentState(ApartmentState.STA)
            mthd.Start()
        End If
        Dim exErr As Exception = Nothing
        Dim evtDone As New ManualResetEventSlim()
        mque.Add(Sub()
                     Try
                         If mtmr Is Nothing Then
                             mtmr = New Windows.Forms.Timer With {.Interval = 50}
                             mtmr.Start()
                         End If
                         act()
                     Catch ex As Exception
                         exErr = ex
                     End Try
                     evtDone.Set()
                 End Sub)
        evtDone.Wait()
        If exErr IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exErr).Throw()
    End Sub

    ''' <summary>Lets the windows work for a while (events, timers, dialogs).</summary>
    Friend Sub subPump(Optional ByVal intMs As Integer = 300)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < intMs
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub mtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmr.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not frm.Visible OrElse Not frm.Modal OrElse mlstAnswered.Contains(frm) Then Continue For
            If frm.GetType().Name = "MessageBoxForm" Then
                mlstAnswered.Add(frm)
                glstMessages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                Dim btn As MessageBoxButtons = frm.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
                frm.DialogResult = If(btn = MessageBoxButtons.YesNo, gdlgYesNo, DialogResult.OK)
            ElseIf gsubDialog IsNot Nothing Then
                mlstAnswered.Add(frm)
                gsubDialog(frm)
            End If
        Next
        mlstAnswered.RemoveAll(Function(f) f.IsDisposed OrElse Not f.Visible)
    End Sub

    ''' <summary>Starts the main window as My.MyApplication does and waits until it is shown.</summary>
    Friend Function fncStart() As frmYA0209
        subLinkBesideHost()
        subClose()
        glstMessages.Clear()
        gsubDialog = Nothing
        gdlgYesNo = DialogResult.Yes
        gobjCommDB = Nothing
        Dim frm As frmYA0209 = YA0209.My.MyProject.Forms.frmYA0209
        Dim blnShown As Boolean = False
        AddHandler frm.Shown, Sub() blnShown = True
        frm.Show()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until blnShown OrElse frm.IsDisposed OrElse sw.ElapsedMilliseconds > 15000
            subPump(50)
        Loop
        subPump(300)
        Return frm
    End Function

    ''' <summary>Waits until the window has closed itself (at most 5 s); True when it has.</summary>
    Friend Function fncWaitClosed(ByVal frm As Form) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until frm.IsDisposed OrElse sw.ElapsedMilliseconds > 5000
            subPump(50)
        Loop
        Return frm.IsDisposed
    End Function

    ''' <summary>A new slip: supplier 1, brand 1 (consignment when blnItaku), Enter on the empty slip number.</summary>
    Friend Function fncNewSlip(Optional ByVal blnItaku As Boolean = False) As frmYA0209
        Dim frm As frmYA0209 = fncStart()
        frm.chkItaku.Checked = blnItaku
        frm.txtSiire.Text = "1"
        frm.txtBland.Text = "1"
        frm.txtDenp.Focus()
        subKeyDown(frm.txtDenp, Keys.Enter)
        Return frm
    End Function

    ''' <summary>Goes to cell strKey of the active grid line, types strText there and presses Enter.</summary>
    Friend Sub subType(ByVal frm As frmYA0209, ByVal strKey As String, ByVal strText As String)
        frm.mrsMEISAI.ActiveCellKey = strKey
        Assert.Equal(strKey, frm.mrsMEISAI.ActiveCellKey)
        frm.mrsMEISAI.ActiveCell.Text = strText
        subKeyDown(frm.mrsMEISAI, Keys.Enter)
    End Sub

    ''' <summary>Closes the main window if it is open.</summary>
    Friend Sub subClose()
        Dim frm As frmYA0209 = YA0209.My.MyProject.Forms.m_frmYA0209
        If frm IsNot Nothing AndAlso Not frm.IsDisposed Then
            frm.Close()
            subPump(200)
        End If
    End Sub

    ''' <summary>Presses a key in a window as its own keyboard handling (ProcessCmdKey) sees it.</summary>
    Friend Sub subPressKey(ByVal frm As Form, ByVal key As Keys)
        GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(frm, New Object() {New Message(), key})
    End Sub

    ''' <summary>Raises a key press on a control as the keyboard does (KeyDown handlers included).</summary>
    Friend Sub subKeyDown(ByVal ctl As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(ctl, New Object() {New KeyEventArgs(key)})
        subPump(100)
    End Sub

    ''' <summary>The first control of type T inside ctl.</summary>
    Friend Function fncFind(Of T As Control)(ByVal ctl As Control) As T
        For Each c As Control In ctl.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim found As T = fncFind(Of T)(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Chooses the list row whose first column is strCode and presses Enter.</summary>
    Friend Sub subChooseRow(ByVal frm As Form, ByVal strCode As String)
        Dim lsv As ListView = fncFind(Of ListView)(frm)
        For Each itm As ListViewItem In lsv.Items
            itm.Selected = (itm.Text.Trim() = strCode)
        Next
        frm.ActiveControl = lsv
        subPressKey(frm, Keys.Enter)
    End Sub

    ''' <summary>The common settings file beside the program.</summary>
    Friend ReadOnly Property gstrSettingsFile As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", clsCommDB.mclsCommDB.C_INI_FILE)
        End Get
    End Property

    ''' <summary>
    ''' Runs act with one element of the common settings file changed, then restores the file. An
    ''' open main window is closed first and last, since closing writes the settings back.
    ''' </summary>
    Friend Sub subWithSetting(ByVal strName As String, ByVal strValue As String, ByVal act As Action)
        subClose()
        Dim strOld As String = File.ReadAllText(gstrSettingsFile)
        File.WriteAllText(gstrSettingsFile, Regex.Replace(strOld, "<" & strName & ">[^<]*</" & strName & ">|<" & strName & " />",
                                                          "<" & strName & ">" & strValue & "</" & strName & ">"))
        Try
            act()
        Finally
            subClose()
            File.WriteAllText(gstrSettingsFile, strOld)
        End Try
    End Sub

    ''' <summary>Runs one statement against the test database (values as parameters :P0, :P1 ...).</summary>
    Friend Sub subExecSql(ByVal strSql As String, ParamArray params() As Object)
        subLinkBesideHost()
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrPATH = Application.StartupPath}
        Assert.True(objDB.pfc共通開始(Nothing) AndAlso objDB.pfcDBOpen())
        Dim cmd As New OracleClient.OracleCommand(strSql, objDB.mcnnMate)
        For i As Integer = 0 To params.Length - 1
            cmd.Parameters.AddWithValue("P" & i.ToString(), params(i))
        Next
        cmd.ExecuteNonQuery()
        objDB.mcnnMate.Close()
    End Sub

End Module
