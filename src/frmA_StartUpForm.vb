Imports GeoCLIMv1.WRSI
Imports System.Threading

Public Class frmA_StartUpForm
    'as support external program prevents them running concurrently -> first splash screen form launching form for wrsi application'
    '.........................because WRSI has only one procedure -->frmA_StartUpForm is the form launching WRSI splash screen.....'


    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' EXTERNAL PROGRAMS TO BE RUN UNIQUELY-
        '............WRSI CALE48 needed higher PHASE..............running wrsi now..........................................................................'
        Dim args2(1) As String
        '..................PROCEDURE CALL.............................'
        ' Execute WRSI.
        Dim t2 As System.Threading.Thread
        ' A new Thread is a foreground thread by default, so WRSI.Main2 keeps the process alive
        ' after this form closes.
        t2 = New Thread(AddressOf WRSI.Main2)
        ' Load does not wait; the form closes at once and nothing signals when WRSI finishes.
        t2.Start()
        'End Of Code for WRSI.....'
        '----------------------------------'
        Me.Close()
    End Sub
End Class
