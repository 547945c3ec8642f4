Imports LibErrorLoggerNet2
Imports clsLanguages
Imports clsCheckForUpdates
Imports clsXmlSettings
Imports System.IO.Ports

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ' variabili usate per il WebUpdate


    ' indica la lingua impostata (11=SPA, 12=GRE)

    ' definizione delle varie funzioni possibili per la parte di update del Web

    'Richiesto da Progettazione Windows Form

    Private Function Launch_Setup_Program(ByVal strSetupFile As String) As Boolean

        ' Launch_Setup_Program returns True only after Process.Start has been called for a name
        ' ending in .msi or .exe. An empty or blank name shows a warning. Any other extension
        ' returns False with no message, and any exception is logged and also gives False.
        ' Event_Updates_NewProgramVersion treats False as a new version not installed.
        Dim blnRetVal As Boolean = False
        Try

            ' A Nothing name throws on Trim and ends in the Catch, so it is logged instead of
            ' shown to the user.
            If strSetupFile.Trim.Length = 0 Then
                MsgBox("Attenzione ! Non è stato specificato nessun file da eseguire. ", MsgBoxStyle.Exclamation, Nothing)
            Else
                Dim psiSetupProgram As System.Diagnostics.ProcessStartInfo
                psiSetupProgram = New System.Diagnostics.ProcessStartInfo()

                Dim strFileToRun As String
                Dim strArguments As String

                ' verifica se si tratta di un file di installazione di pacchetto
                Dim strFileExt = System.IO.Path.GetExtension(strSetupFile).ToLower


                ' The extension is compared in lower case, so "Setup.MSI" is launched, while
                ' "setup.zip" or a name with no extension falls through with blnRetVal still
                ' False.
                If strFileExt.Length > 0 AndAlso (strFileExt = ".msi" Or strFileExt = ".exe") Then

                    ' lancia il programma

                    strFileToRun = strSetupFile
                    strArguments = ""

                    psiSetupProgram.FileName = strFileToRun
                    psiSetupProgram.Arguments = strArguments
                    psiSetupProgram.WindowStyle = ProcessWindowStyle.Normal


                    ' Process.Start returns as soon as the program has started, so True means the
                    ' setup was launched, not that it finished or succeeded.
                    System.Diagnostics.Process.Start(psiSetupProgram)
                    blnRetVal = True

                End If

            End If


        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - " & System.Reflection.MethodBase.GetCurrentMethod().Name & " general - SetupFile : [" & strSetupFile & "]", True)
        End Try

        Return blnRetVal

    End Function


    ''' <summary>
    ''' Expects the event argument to be a List(Of String) of updated names; any other type fails
    ''' the CType, is logged, and no message appears. The names are joined with ", " and each one
    ''' adds 1 to i32_NumUpdatedFiles, which WebUpdate_UpdateToolStrip puts in its tooltip.
    ''' </summary>
    Private Sub Event_Updates_SomeThingUpdated(ByVal obj_Argument As Object) Handles locUpdateTask.onSomethingUpdated

        Try

            Dim lst_Strings As List(Of String)
            Dim str_Item As String
            Dim strUpdatedFiles As String = String.Empty
            If obj_Argument IsNot Nothing Then

                lst_Strings = CType(obj_Argument, List(Of String))

                For Each str_Item In lst_Strings

                    ' The separator is added only before the second and later names, so {"a.txt",
                    ' "b.txt"} gives "a.txt, b.txt".
                    If strUpdatedFiles.Length > 0 Then strUpdatedFiles = strUpdatedFiles & ", "

                    strUpdatedFiles = strUpdatedFiles & str_Item


                    ' The count is reset only by WebUpdate_2022_Exec, so several of these events
                    ' during one check add up.
                    i32_NumUpdatedFiles = i32_NumUpdatedFiles + 1
                Next

            End If

            ' Shown even when the argument is Nothing, with nothing after the colon.
            MsgBox("Updated files: " & strUpdatedFiles, MsgBoxStyle.OkOnly, Nothing)



        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - " & System.Reflection.MethodBase.GetCurrentMethod().Name & " -  general", True)
        End Try

    End Sub


    ''' <summary>
    ''' Starts the check for a newer setup and newer board files on the update site. The check runs on
    ''' its own thread; its events set the fields that WebUpdate_UpdateToolStrip shows.
    ''' </summary>
    Public Sub WebUpdate_2022_Exec()
        Try
            ' Every status field the events and the toolstrip share is reset before the new check
            ' is created, so counts and flags from an earlier run do not carry into this run's
            ' toolstrip text.
            i32_NumUpdatedFiles = 0
            En_CheckUpdate_Status = EnumCheckStatus.not_completed
            i32_Update_Errors = 0
            i32_WebUpdate_Value = 0
            bln_WebUpdate_Finished = False
            ' Setting this makes the next WebUpdate_UpdateToolStrip call redraw the progress bar
            ' at zero.
            bln_WebUpdate_DisplayUpdate = True
            bln_WebUpdate_NewVerNotInstalled = False
            ToolStripUpdatesStatus.Visible = True
            ToolStripProgressBar_WebUpdates.Visible = True

            ' Two folders are checked: Boards, for .txt files of kind filesWithVersionInside, and
            ' Setup, mapped to ".", for .exe and .msi setup files.
            Dim tFolders() As CheckForUpdatesFolder = {
                New CheckForUpdatesFolder("Boards", "Boards", UpdateFileType.filesWithVersionInside, {".txt"}, False),
                New CheckForUpdatesFolder("Setup", ".", UpdateFileType.setupFiles, {".exe", ".msi"}, False)}

            ' Assigning a new instance to the WithEvents field moves this form's Handles clauses
            ' onto it, so events from an earlier check no longer reach these handlers. The two
            ' folder paths passed are a Temp subfolder of strApplicationFilesPath and
            ' strApplicationFilesPath itself.
            locUpdateTask = New CheckForUpdates(New CheckForUpdatesInfos(MyAppSettings.Glob.Key_ConfData_UpdateSite,
                                                                         FTP_USERNAME, FTP_PASSWORD,
                                                                         System.IO.Path.Combine(strApplicationFilesPath, "Temp"),
                                                                         strApplicationFilesPath, False, tFolders))
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - " & System.Reflection.MethodBase.GetCurrentMethod().Name & " -  general", True)
        End Try
    End Sub

    ''' <summary>
    ''' Each click starts a new check and replaces whatever check locUpdateTask held before.
    ''' </summary>
    Private Sub ChekWebUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChekWebUpdatesToolStripMenuItem.Click
        WebUpdate_2022_Exec()
    End Sub

    Private Sub ToolStripComboBox_AutomaticUpdatesEnable_TextChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox_AutomaticUpdatesEnable.TextChanged
        ' Load's own assignment comes before bln_Accept_AutomaticUpdate_Change is set, and is not saved.
        If bln_Accept_AutomaticUpdate_Change Then
            ' Only the exact text "Enabled" stores True; any other text, such as "Disabled" or a
            ' typed value, stores False.
            MyAppSettings.Glob.Key_WebUpdates_Automatic = (ToolStripComboBox_AutomaticUpdatesEnable.Text = "Enabled")
            ' Saved at once on every accepted change.
            MyAppSettings.Glob.Save()
            ' The status label is hidden as soon as automatic updates are turned off.
            ToolStripUpdatesStatus.Visible = MyAppSettings.Glob.Key_WebUpdates_Automatic
        End If
    End Sub

    ''' <summary>
    ''' The tooltip holds the longer result text written by WebUpdate_UpdateToolStrip, so a click
    ''' shows it in a dialog.
    ''' </summary>
    Private Sub ToolStripUpdatesStatus_Click(sender As Object, e As EventArgs) Handles ToolStripUpdatesStatus.Click
        MsgBox(ToolStripUpdatesStatus.ToolTipText, MsgBoxStyle.Information)
    End Sub

    Private Sub Event_Updates_CheckingFile(ByVal fileName As String, ByVal En_CheckStatus As EnumCheckStatus, ByVal str_ErrorMessage As String) Handles locUpdateTask.onCheckingFile
        ' Runs on the check's thread: only the fields read by WebUpdate_UpdateToolStrip change here.
        If En_CheckStatus = EnumCheckStatus.not_completed Then
            ' not_completed only moves the progress bar one step for each file still in progress.
            i32_WebUpdate_Value += 1
        ElseIf En_CheckStatus = EnumCheckStatus.error_access_denied Then
            ' An access-denied file counts an error but does not end the check;
            ' WebUpdate_UpdateToolStrip later reports failed whenever this count is above zero.
            i32_Update_Errors += 1
        Else
            ' Any other status is final: it is stored for the toolstrip and the check is marked
            ' finished.
            En_CheckUpdate_Status = En_CheckStatus
            bln_WebUpdate_Finished = True
        End If
        bln_WebUpdate_DisplayUpdate = True
    End Sub

    Private Sub Event_Updates_NewProgramVersion(ByVal fileName As String) Handles locUpdateTask.onNewProgramVersion
        If MsgBox("A new version of the program is available (" & System.IO.Path.GetFileName(fileName) & "). Install it now ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Declining, or a setup that cannot be launched, sets
            ' bln_WebUpdate_NewVerNotInstalled, which turns the two completed_OK texts into their
            ' not-updated forms.
            If Not Launch_Setup_Program(fileName) Then bln_WebUpdate_NewVerNotInstalled = True
        Else
            bln_WebUpdate_NewVerNotInstalled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the fields set by the update events onto the toolstrip, so it has to run on the UI
    ''' thread, since it touches controls. It does nothing unless an event or WebUpdate_2022_Exec
    ''' has set bln_WebUpdate_DisplayUpdate. It clears that flag first, so repeated calls between
    ''' events change nothing.
    ''' </summary>
    Public Sub WebUpdate_UpdateToolStrip()

        Try


            If bln_WebUpdate_DisplayUpdate Then
                bln_WebUpdate_DisplayUpdate = False

                ' The value is clamped because a progress bar rejects a value above Maximum: with
                ' Maximum 100 and 130 files checked, both the field and the bar become 100.
                If i32_WebUpdate_Value < ToolStripProgressBar_WebUpdates.Maximum Then
                    ToolStripProgressBar_WebUpdates.Value = i32_WebUpdate_Value
                Else
                    i32_WebUpdate_Value = ToolStripProgressBar_WebUpdates.Maximum
                    ToolStripProgressBar_WebUpdates.Value = ToolStripProgressBar_WebUpdates.Maximum
                End If

                ' Until the check ends only the bar moves; the label text and tooltip are written
                ' once bln_WebUpdate_Finished is set.
                If bln_WebUpdate_Finished Then

                    ToolStripProgressBar_WebUpdates.Visible = False

                    ' cancella lo sfondo in rosso
                    ToolStripUpdatesStatus.BackColor = Control.DefaultBackColor

                    Dim strTextToShow As String
                    Dim strByToolTip As String

                    ' Access errors take precedence over the final status:
                    ' completed_OK_some_updated with one access-denied file still shows "Update:
                    ' failed".
                    If i32_Update_Errors > 0 Then
                        strTextToShow = "Update: failed"
                        strByToolTip = "updates failed."
                    Else

                        Select Case En_CheckUpdate_Status

                            Case clsCheckForUpdates.EnumCheckStatus.completed_OK_some_updated

                                If bln_WebUpdate_NewVerNotInstalled Then
                                    strTextToShow = "Update: prog not updated"
                                    strByToolTip = "The application has not been updated to the new version. Some file updated."
                                Else
                                    strTextToShow = "Update: ok, updated"
                                    strByToolTip = "Updates have been applied. Files Updated : " & i32_NumUpdatedFiles.ToString
                                End If

                            Case clsCheckForUpdates.EnumCheckStatus.completed_OK_already_updated
                                If bln_WebUpdate_NewVerNotInstalled Then
                                    strTextToShow = "Update: not updated"
                                    strByToolTip = "The application has not been updated to the new version. No changes have been made."
                                Else
                                    strTextToShow = "Update: ok"
                                    strByToolTip = "The application and files are already updated. No changes have been made."
                                End If

                            Case clsCheckForUpdates.EnumCheckStatus.error_ftp_connection
                                strTextToShow = "Update: failed"
                                strByToolTip = "updates failed : Error in ftp connection (" & MyAppSettings.Glob.Key_ConfData_UpdateSite & ")"

                            Case clsCheckForUpdates.EnumCheckStatus.error_no_files
                                strTextToShow = "Update: failed"
                                strByToolTip = "updates failed : no files for updates found (" & MyAppSettings.Glob.Key_ConfData_UpdateSite & ")"

                            Case clsCheckForUpdates.EnumCheckStatus.error_catched
                                strTextToShow = "Update: failed"
                                strByToolTip = "updates failed : an unexpected error occurred during the update procedure. Please check the log file."

                            Case clsCheckForUpdates.EnumCheckStatus.not_completed
                                strTextToShow = "Update: not compl."
                                strByToolTip = "updates not completed."

                            Case clsCheckForUpdates.EnumCheckStatus.generic_error
                                strTextToShow = "Update: failed"
                                strByToolTip = "generic error occurred during the update procedure."

                            Case clsCheckForUpdates.EnumCheckStatus.undefined
                                strTextToShow = "Update: undef."
                                strByToolTip = "undefined status after the update procedure."

                            ' A status not listed above shows its enum name in the tooltip.
                            Case Else
                                strTextToShow = "Update: unexp."
                                strByToolTip = "unexpected status after Updates (" & En_CheckUpdate_Status.ToString & ")"
                        End Select

                    End If

                    ' The label gets the short text and the tooltip the long one, which a click on
                    ' the label shows.
                    ToolStripUpdatesStatus.Text = strTextToShow
                    ToolStripUpdatesStatus.ToolTipText = strByToolTip
                End If

            End If

        Catch expToolStrip As Exception
            LibErrorLogToDiskNet2.Log(expToolStrip.Message & " - " & System.Reflection.MethodBase.GetCurrentMethod().Name & " -  general", True)
        End Try

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only on an explicit Dispose, and the Finally makes the base
            ' Form dispose even if that call throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
