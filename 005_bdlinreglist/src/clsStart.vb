' Registers one input port and two output ports with a host object, then hands loading and running
' to a frmMain dialog. Call initSet first, then loadObject, which creates the form that show and
' run both use. run reopens the dialog if the form reports changed input, and otherwise calls the
' form's own run.
Option Strict Off
Option Explicit On
Public Class clsStart
    Private theForm As frmMain
    Private m_nInput As Integer
    Private m_inputName() As String
    Private m_nOutput As Integer
    Private m_outputName() As String
    Private m_inputChangeable As Boolean
    Private m_outputChangeable As Boolean
    Private m_iconImageName As String
    Private m_helpContext As String
    Private m_vmsObj As Object
    Public Sub initSet(ByRef vmsObj As Object)

        m_vmsObj = vmsObj
        m_iconImageName = "BDlm.ico"

        m_nInput = 1
        ReDim m_inputName(m_nInput)
        m_inputName(0) = "table"
        m_inputChangeable = False

        m_nOutput = 2
        ReDim m_outputName(m_nOutput)
        m_outputName(0) = "result"
        m_outputName(1) = "model"
        m_outputChangeable = False

        m_helpContext = "3202"

        m_paramFormCancelIsPushed = False

        ' Option Strict Off lets this call be resolved on the host object at run time.
        m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, _
                        m_nOutput, m_outputName, m_outputChangeable, _
                        m_iconImageName, m_helpContext)

    End Sub
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        theForm = New frmMain
        loadObject = theForm.loadObject(vmsObj)
    End Function
    Public Function show() As Boolean
        theForm.ShowDialog()
        show = True
    End Function
    Public Function run() As Boolean
        ' When input has changed, run returns show's result, which is always True.
        If theForm.hasInputChanged() = True Then
            run = show()
        Else
            run = theForm.run()
        End If
    End Function
    Public Function paramFormCancelIsPushed() As Boolean
        paramFormCancelIsPushed = m_paramFormCancelIsPushed
    End Function
End Class
