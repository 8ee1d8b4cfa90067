''' <summary>
''' The start class the host creates as bd_linreg_list_predict.clsStart, the name 005 records as
''' _PREDICTORCLASS: two input tables (the learner's and the data), one result table.
''' </summary>
Public Class clsStart
    Private m_vmsObj As Object
    Private theForm As frmMain

    Public Sub initSet(ByRef vmsObj As Object)
        m_vmsObj = vmsObj
        m_paramFormCancelIsPushed = False
        m_vmsObj.setIOInfo(2, {"table_ 0", "table_ 1"}, True, 1, {"result"}, True, "BDsearch_class_forecast.ico", "3202")
    End Sub

    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        m_vmsObj = vmsObj
        theForm = New frmMain
        loadObject = theForm.loadObject(vmsObj)
    End Function

    Public Function show() As Boolean
        theForm.ShowDialog()
        show = True
    End Function

    Public Function run() As Boolean
        run = theForm.run()
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        paramFormCancelIsPushed = m_paramFormCancelIsPushed
    End Function
End Class
