''' <summary>
''' Wraps a frmVmsAggregate form for a late-bound host object: initSet registers one input table,
''' one result, an icon and a help context with the host, and loadObject creates the form and hands
''' it the host object. Then show or run drives the form and returns its success flag, so loadObject
''' must come before show, run or paramFormCancelIsPushed.
''' </summary>
Public Class clsStartVmsAggregate
    Private m_mainForm As frmVmsAggregate
    Private m_iconImageName As String
    Private m_helpContext As String
    Private m_vmsObj As Object
    Private m_paramFormCancelIsPushed As Boolean
    Public Sub initSet(ByVal vmsObj As Object)

        m_vmsObj = vmsObj
        m_iconImageName = "ana1.ico"

        Dim tableCnt As Integer = 1
        Dim tableNames(tableCnt) As String
        tableNames(0) = "table"
        Dim chgTable As Boolean = False
        Dim resultCnt As Integer = 1
        Dim resultNames(resultCnt) As String
        resultNames(0) = "result"
        Dim chgResult As Boolean = False

        m_helpContext = "7018"
        m_paramFormCancelIsPushed = False

        ' Late-bound call on Object, resolved at run time; the False flags are passed for both
        ' names.
        m_vmsObj.setIOInfo(tableCnt, tableNames, chgTable, _
                           resultCnt, resultNames, chgResult, _
                           m_iconImageName, m_helpContext)
    End Sub
    Public Function loadObject(ByRef vmsObj As Object) As Boolean

        m_mainForm = New frmVmsAggregate

        Dim ret As Boolean = m_mainForm.loadObject(vmsObj)

        loadObject = ret

    End Function

    Public Function show() As Boolean
        m_mainForm.TopMost = True
        m_mainForm.start()
        show = m_mainForm.isSuccessed()
    End Function

    Public Function run() As Boolean

        Dim ret As Boolean
        ret = m_mainForm.run()

        ' The result comes from the form's success flag, not from run's return value.
        run = m_mainForm.isSuccessed()


    End Function


    Public Function paramFormCancelIsPushed() As Boolean

        paramFormCancelIsPushed = m_mainForm.isCancellPushed()

    End Function

End Class
