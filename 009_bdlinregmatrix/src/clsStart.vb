''' <summary>
''' The start class the host creates as bd_linreg_matrix.clsStart: one input table, the result and
''' model tables. loadObject must run before show and run, since it creates the form.
''' </summary>
Public Class clsStart
    Private theForm As frmMain

    Public Sub initSet(ByRef vmsObj As Object)
        m_paramFormCancelIsPushed = False
        vmsObj.setIOInfo(1, {"table"}, False, 2, {"result", "model"}, False, "BDlm.ico", "3202")
    End Sub

    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        theForm = New frmMain
        loadObject = theForm.loadObject(vmsObj)
    End Function

    Public Function show() As Boolean
        theForm.ShowDialog()
        show = True
    End Function

    ''' <summary>When the input has changed, the dialog opens instead of recalculating.</summary>
    Public Function run() As Boolean
        If theForm.hasInputChanged() Then
            run = show()
        Else
            run = theForm.run()
        End If
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        paramFormCancelIsPushed = m_paramFormCancelIsPushed
    End Function
End Class
