Public Class clsStart
    '--- Fundamental property of the task program
    Private m_nInput As Integer
    Private m_inputName() As String
    Private m_nOutput As Integer
    Private m_outputName() As String
    Private m_inputChangeable As Boolean
    Private m_outputChangeable As Boolean
    Private m_iconImageName As String
    Private m_helpContext As String

    '--- object for VMS
    Private m_vmsObj As Object

    '--- Form
    Private theForm As frmMain

    Sub New()

    End Sub

    Public Sub initSet(ByRef vmsObj As Object)
        m_vmsObj = vmsObj

        m_iconImageName = "BDsearch_class_forecast.ico"

        m_nInput = 2
        ' ReDim takes an upper bound, so this makes m_nInput + 1 slots; only 0 to m_nInput - 1 are
        ' filled below.
        ReDim m_inputName(m_nInput)
        Dim i As Integer
        For i = 0 To m_nInput - 1
            ' Str keeps a leading space for non-negative numbers, so the names are "table_ 0" and
            ' "table_ 1".
            m_inputName(i) = "table_" & Str(i)
        Next
        m_inputChangeable = True

        m_nOutput = 2
        ReDim m_outputName(m_nOutput)
        m_outputName(0) = "result"
        m_outputName(1) = "summary"
        m_outputChangeable = True

        m_helpContext = "3202"

        '--- initialize
        m_paramFormCancelIsPushed = False

        ' Runs after all names and flags are set, since they are passed to the host here.
        m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, m_nOutput, m_outputName, m_outputChangeable, m_iconImageName, m_helpContext)
    End Sub


    ''' <summary>
    ''' read the parameter set
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        m_vmsObj = vmsObj


        '--- create forms
        theForm = New frmMain
        '--- recover from previous parameter information
        Dim flg As Boolean = theForm.loadObject(vmsObj)
        loadObject = flg
    End Function

    ''' <summary>
    ''' display the form
    ''' </summary>
    Public Function show() As Boolean
        ' theForm is created only in loadObject, so loadObject must run before show and run.
        theForm.ShowDialog()
        show = True
    End Function

    ''' <summary>
    ''' run the task program
    ''' </summary>
    Public Function run() As Boolean
        '--- run the task
        run = theForm.run()
    End Function

    ''' <summary>
    ''' check whether cancel button is pushed
    ''' </summary>
    Public Function paramFormCancelIsPushed() As Boolean
        paramFormCancelIsPushed = m_paramFormCancelIsPushed
    End Function
End Class
