Imports System.IO
Imports System.Threading

Public Class SoltaTro
    ' Passo del processo
    Private mintStep As Integer = 0

    ' Registro windows per Logging
    Private mEventLog As New EventLog

    Private Const mcstAppUpdateCode As String = "{EC8F8BE2-C3A4-45DC-8565-0EB77E3D274D}"
    Private Const mcstAppInstalledProductName As String = "PRIRORIOService"
    Private Const mcstMsiApp As String = "PRIRORIOService.msi"
    Private Const mcstMspApp As String = "PRIRORIOService.msp"

    ''' <summary>
    ''' Values above 4 change no icon.
    ''' </summary>
    Private Sub StepSuccessivo()
        mintStep += 1

        Select Case mintStep
            Case 1
                imgWork_1.Image = My.Resources.Freccia
            Case 2
                imgWork_2.Image = My.Resources.Freccia
            Case 3
                imgWork_3.Image = My.Resources.Freccia
            Case 4
                imgWork_4.Image = My.Resources.Freccia
        End Select

    End Sub

    ''' <summary>
    ''' Marks the current step as done or failed, then moves the arrow to the next one. Every branch
    ''' below must call this the same number of times, or the four icons fall out of step.
    ''' </summary>
    Private Sub SetIconStep(Success As Boolean)
        ' The worker calls this from its own thread; the icons are changed on the form's thread.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean)(AddressOf SetIconStep), Success)
            Return
        End If

        If Success Then
            Select Case mintStep
                Case 1
                    imgWork_1.Image = My.Resources.Ok
                Case 2
                    imgWork_2.Image = My.Resources.Ok
                Case 3
                    imgWork_3.Image = My.Resources.Ok
                Case 4
                    imgWork_4.Image = My.Resources.Ok
            End Select
        Else
            Select Case mintStep
                Case 1
                    imgWork_1.Image = My.Resources.Errore
                Case 2
                    imgWork_2.Image = My.Resources.Errore
                Case 3
                    imgWork_3.Image = My.Resources.Errore
                Case 4
                    imgWork_4.Image = My.Resources.Errore
            End Select
        End If

        StepSuccessivo()

    End Sub

    Private Sub frmDcUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Disabilita il pulsante chiudi della form
        modAbilitaPulsanteChiudi.DisableCloseButton(Me, Me.CreateParams)

        ' Source must be set before any WriteEntry call on the worker thread.
        mEventLog.Source = "SoltaTro"
        mEventLog.Log = "Application"

        lblVersione.Text = lblVersione.Text & " " & My.Application.Info.Version.ToString()

        ' Moves to step 1 before the worker starts; the worker then marks it done at its first
        ' SetIconStep.
        StepSuccessivo()

        'Avvia il lavoro in parallelo
        BackgroundWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Esegue eventuali operazioni necessarie prima dell'aggiornamento
    ''' </summary>
    ''' <param name="VersioneCorrente">Versione corrente che dovrà essere aggiornata.</param>
    ''' <returns>TRUE/FALSE</returns>
    Private Function EseguiOperazioniNecessariePrimaDiAggiornare(VersioneCorrente As String) As Boolean


        If VersioneConfrontabile(VersioneCorrente) < VersioneConfrontabile("0001.0000.0000.0003") Then
            'NON ci sono operazioni di update da eseguire
        End If

        Return True

    End Function

    ''' <summary>
    ''' Pads every part of the version to five digits, the width of the largest part (65535), so
    ''' that versions compared as strings follow the numbers: "1.0.10" sorts after "1.0.9".
    ''' </summary>
    Private Function VersioneConfrontabile(Versione As String) As String
        Return String.Join(".", Split(Versione, ".").Select(Function(Parte) Parte.PadLeft(5, "0"c)))
    End Function

    Private Sub BackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork

        mEventLog.WriteEntry("Procedura di aggiornamento avviata", EventLogEntryType.Information)

        Try
            ' Exactly five arguments are expected: package folder, current version, MSI version,
            ' MSP version, exe path. With any other count nothing is installed and the form
            ' closes.
            If My.Application.CommandLineArgs.Count = 5 Then

                'ROOT msp,msi
                Dim strPathMSI As String = My.Application.CommandLineArgs(0) & "\" & mcstMsiApp
                Dim strPathMSP As String = My.Application.CommandLineArgs(0) & "\" & mcstMspApp

                Dim strVersCorrente As String = My.Application.CommandLineArgs(1)
                Dim strVersMSI As String = My.Application.CommandLineArgs(2)
                Dim strVersMSP As String = My.Application.CommandLineArgs(3)

                Dim strExeApp As String = My.Application.CommandLineArgs(4)


                ' --------------------------------------------------------------------------------------------------------------------------------------
                ' AGGIORNO VERSIONI
                ' --------------------------------------------------------------------------------------------------------------------------------------
                Me.BeginInvoke(New UiVersioni(AddressOf UiAggiornaVersioni), strVersCorrente, strVersMSI, strVersMSP, mcstAppInstalledProductName)

                SetIconStep(True)
                'ATTENDE 7 SECONDI X CHIUSURA PROCESSO
                System.Threading.Thread.Sleep(7000)

                ' The MSI file 1.0.8 is newer than the MSI 1.0.7 currently installed, install it
                If VersioneConfrontabile(strVersMSI) > VersioneConfrontabile(strVersCorrente) Then

                    'MSI
                    If EseguiOperazioniNecessariePrimaDiAggiornare(strVersCorrente) AndAlso WI.InstallaAggiornamento(mcstAppInstalledProductName, mcstAppUpdateCode, strPathMSI) Then

                        SetIconStep(True)

                        ' msi ha successo --> msp ?
                        If VersioneConfrontabile(strVersMSP) > VersioneConfrontabile(strVersMSI) Then
                            ' The MSP file 1.0.11 is newer than the MSI 1.0.8 currently installed, install it
                            If WI.InstallaPatch(mcstAppInstalledProductName, mcstAppUpdateCode, strPathMSP) Then
                                SetIconStep(True)
                            Else
                                SetIconStep(False)
                            End If
                        Else
                            ' The MSP is not newer than the MSI just installed, so the patch step
                            ' is marked as not run.
                            SetIconStep(False)
                        End If

                    Else
                        ' Two calls: both the MSI step and the MSP step are marked failed, so the
                        ' last step stays fourth.
                        SetIconStep(False)
                        SetIconStep(False)
                    End If

                ElseIf VersioneConfrontabile(strVersMSP) > VersioneConfrontabile(strVersCorrente) Then
                    ' The MSP file 1.0.11 is newer than the MSI 1.0.7 currently installed, install it
                    SetIconStep(False)
                    If WI.InstallaPatch(mcstAppInstalledProductName, mcstAppUpdateCode, strPathMSP) Then
                        SetIconStep(True)
                    Else
                        SetIconStep(False)
                    End If


                Else
                    ' Version file identical or newer than those of the application installed
                    ' No upgrade is necessary
                    SetIconStep(False)
                    ' Neither package is newer, so both steps are marked as not run.
                    SetIconStep(False)


                End If

                'ATTENDE 15 SECONDI X INSTALLAZIONE CLIENT
                System.Threading.Thread.Sleep(15000)


                mEventLog.WriteEntry("Verifica presenza exe", EventLogEntryType.Information)
                ' Attendo max. 300 secondi
                If Not String.IsNullOrWhiteSpace(strExeApp) Then
                    ' Polls every 3 seconds, up to 100 times, for at most 300 seconds.
                    For i = 1 To 100
                        If File.Exists(strExeApp) Then
                            Exit For
                        End If

                        Thread.Sleep(3000)
                    Next
                End If

                If Not String.IsNullOrWhiteSpace(strExeApp) AndAlso File.Exists(strExeApp) Then
                    mEventLog.WriteEntry("Exe presente", EventLogEntryType.Information)
                    Dim pr As Process = Nothing
                    ' Up to 20 launch attempts 15 seconds apart, for at most 300 seconds.
                    For i = 1 To 20
                        pr = StartApp(strExeApp)
                        If pr IsNot Nothing Then
                            Exit For
                        End If

                        Thread.Sleep(15000)
                    Next

                    SetIconStep(pr IsNot Nothing)

                Else
                    SetIconStep(False)
                    mEventLog.WriteEntry($"ExeApp mancante ='{strExeApp}'", EventLogEntryType.Error)
                End If

            End If

        Catch ex As Exception
            mEventLog.WriteEntry("Errore di aggiornamento: " & ex.Message, EventLogEntryType.Error)
        End Try

        mEventLog.WriteEntry("Procedura di aggiornamento terminata", EventLogEntryType.Information)

    End Sub

    ''' <summary>
    ''' Returns Nothing when the launch throws, so the caller retries.
    ''' </summary>
    Private Function StartApp(strExeApp As String) As Process
        Try
            ' Start Application with path
            Dim pr As Process = System.Diagnostics.Process.Start(strExeApp)
            mEventLog.WriteEntry($"ExeApp '{strExeApp}'. ProcessId: {pr.Id}", EventLogEntryType.Information)
            Return pr
        Catch ex As Exception
            mEventLog.WriteEntry("Errore StartApp: " & ex.Message, EventLogEntryType.Information)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Runs after DoWork returns, errors included, because DoWork catches every exception.
    ''' </summary>
    Private Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted
        ' FINE
        Me.Close()

    End Sub
#Region "LAVORO IN BASE ALLA INVOKE"

    Public Delegate Sub UiVersioni(RicercaVersioni As String, Msi As String, Msp As String, Avvio As String)

    Private Sub UiAggiornaVersioni(RicercaVersioni As String, Msi As String, Msp As String, Avvio As String)
        ' Appends to the designer text, so a second call would repeat the values.
        lblRicercaVersioni.Text = lblRicercaVersioni.Text & " " & RicercaVersioni
        lblMsi.Text = lblMsi.Text & " " & Msi
        lblMsp.Text = lblMsp.Text & " " & Msp
        lblAvvio.Text = lblAvvio.Text & " " & Avvio
    End Sub

#End Region

End Class
