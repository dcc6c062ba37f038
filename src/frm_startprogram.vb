Public Class frm_startprogram
    'as support external program prevents them running concurrently -> first splash screen form launching form for wrsi application'
    '.........................because WRSI has only one procedure -->frmA_StartUpForm is the form launching WRSI splash screen.....'
    Public finishedloading As Boolean
    ''' <summary>
    ''' WRSI.main runs on the UI thread, so the form stays hidden until it returns. finishedloading
    ''' is set only if main returns without throwing.
    ''' </summary>
    Private Sub frm_startprogram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' EXTERNAL PROGRAMS TO BE RUN UNIQUELY-
        '............WRSI CALE48 needed higher PHASE..............running wrsi now..........................................................................'
        '  ' Declare variables.
        Dim args2(1) As String
        '..................PROCEDURE CALL.............................'
        WRSI.main(args2)

        ' Execute WRSI.
        finishedloading = True
        ' Closing inside Load means the form is never displayed.
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
