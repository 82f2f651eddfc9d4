''' <summary>
''' Runs the solver on the input files checked in the form's list, then loads the resulting .msh
''' output. The click handler collects the checked entries from the project's SMInputFiles and joins
''' their sbExtract-derived names with ";". It passes these names, and a value derived from the
''' first checked file, through InputFilePath and InputFileName. It then starts the main form's
''' background worker and pumps messages until the worker finishes before reloading output. Any
''' runtime error jumps to ExitPR, which restores the default cursor and shows the error text.
''' </summary>
Public Class RunSolForm
    Private Sub butRunSolver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRunSolver.Click

        'Construct Array of .inp files and call SM

        Dim strInp As strSMInput, i As Integer, strInpFile As String, strInpFiles As String
        Dim prj As clsShipProject = Project
        On Error GoTo ExitPR 'something wrong; report it
        If prj.SMInputFiles Is Nothing Then Exit Sub
        strInpFile = ""
        strInpFiles = ""
        i = -1
        ' The checklist position i indexes SMInputFiles directly, so the list order must match
        ' that array.
        For i = 0 To clbInpFiles.Items.Count - 1
            If clbInpFiles.GetItemCheckState(i) = CheckState.Checked Then
                strInp = prj.SMInputFiles(i)
                ' Only the first checked file is tested for existence and supplies InputFilePath.
                If strInpFile = "" Then
                    If Dir(strInp.Name) = "" Then
                        MsgBox("Can not find " & strInp.Name & ".", MsgBoxStyle.Critical, "EVNETIX Input Error")
                        Exit Sub
                    End If
                    strInpFile = sbExtract(strInp.Name, IO.Path.DirectorySeparatorChar)
                End If
                If strInpFiles = "" Then
                    strInpFiles = sbExtract(strInp.Name, IO.Path.DirectorySeparatorChar, 0)
                Else
                    strInpFiles = strInpFiles & ";" & sbExtract(strInp.Name, IO.Path.DirectorySeparatorChar, 0)
                End If
            End If
        Next i
        If strInpFiles = "" Then
            MsgBox("Please select input file(s)!", MsgBoxStyle.Exclamation, "EVNETIX")
            Exit Sub
        End If
        ' ReDim without Preserve discards earlier codes, leaving 1001 entries with element 0 set
        ' to 1 before the run.
        ReDim ErrCode(1000)
        ErrCode(0) = 1
        AppIsBusy(Cursors.WaitCursor)

        InputFilePath = strInpFile
        InputFileName = sbExtract(strInpFiles, ".")
        Application.DoEvents()

        actMDIForm.BackgroundWorker1.RunWorkerAsync()
        ' The handler does not return until the worker ends; DoEvents keeps the UI responsive
        ' while it waits.
        Do While actMDIForm.BackgroundWorker1.IsBusy
            Application.DoEvents()
            actMDIForm.tslMDIStatus.Text = " Calculation in progress, please wait..."
        Loop
        actMDIForm.tspMDI.Value = 70
        Application.DoEvents()

        ' The .msh path uses the entry sbExtract picks from the ";"-joined list, cut at "." and
        ' placed under InputFilePath.
        actMDIForm.ReloadOutputData(InputFilePath & IO.Path.DirectorySeparatorChar & sbExtract(sbExtract(strInpFiles, ";", 1, True), ".") & ".msh")

        AppIsBusy(Cursors.Default)

        strInp = Nothing
        prj = Nothing
        Exit Sub
ExitPR:
        AppIsBusy(Cursors.Default)
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "butRunSolver")
        Exit Sub
    End Sub
End Class
