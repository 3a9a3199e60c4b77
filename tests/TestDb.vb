Imports System.IO
Imports YA0209.modYA0209

''' <summary>
''' Opens the database the way the program does: common start, then fncInitDB. The test host
''' (testhost.net48.exe under Mono) is the process's exe, so Application.StartupPath, where the
''' program looks for INI\, Label\ and clsCommDB.dll, is the host's folder: they are linked there
''' from the test output first.
''' </summary>
Friend Module TestDb

    Private mblnLinked As Boolean

    Friend Sub subLinkBesideHost()
        If mblnLinked Then Exit Sub
        For Each strName As String In {"INI", "Label", "clsCommDB.dll"}
            Dim strTarget As String = Path.Combine(Application.StartupPath, strName)
            Dim strSource As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strName)
            If strTarget <> strSource Then
                Process.Start("ln", "-sfn """ & strSource & """ """ & strTarget & """").WaitForExit()
            End If
        Next
        mblnLinked = True
    End Sub

    Friend Sub subOpen()
        subLinkBesideHost()
        If gobjCommDB Is Nothing OrElse gobjCommDB.mcnnMate.State <> ConnectionState.Open Then
            gobjCommDB = New clsCommDB.mclsCommDB
            Assert.True(fncStartMain())
            Assert.Equal("", fncInitDB())
        End If
    End Sub
End Module
