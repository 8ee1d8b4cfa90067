Public Class clsStart
    Dim m_nInput As Integer      ' input data object number
    Dim m_inputName() As String    ' Name of input data object
    Dim m_nOutput As Integer  ' output data number
    Dim m_outputName() As String    ' Name of output data
    Dim m_inputChangeable As Boolean  ' Changing input data object number
    Dim m_outputChangeable As Boolean ' Changing output data number
    Dim m_iconImageName As String   '  Name of icon image (Application specific) 
    Dim m_helpContext As String  'Number of help context
    Dim m_vmsObj As Object

#Region "Initial setting of the window(設定オブジェクトへの設定）"

    Public Sub initSet(ByRef vmsObj As Object)
        Dim i As Integer

        m_vmsObj = vmsObj


        m_iconImageName = "BDcorrelation.ico"
        m_paramFormCancelIsPushed = False
        m_nInput = 1 'The number of input for script
        ' ReDim takes an upper bound, so this holds m_nInput + 1 entries. Only the first m_nInput
        ' are filled.
        ReDim m_inputName(m_nInput)
        For i = 0 To m_nInput - 1
            ' Str puts a leading space before non-negative numbers, so i = 0 gives "table_ 0".
            m_inputName(i) = "table_" & Str(i)
        Next i
        m_inputChangeable = True 'The number of input is changeable?

        m_nOutput = 1 ' No change
        ReDim m_outputName(m_nOutput)
        m_outputName(0) = "result" 'No change
        m_outputChangeable = False  'Out number is changeable?

        m_helpContext = "3202"


        m_paramFormCancelIsPushed = False
        m_vmsObj.setIOInfo(m_nInput, _
                           m_inputName, m_inputChangeable, m_nOutput, _
                           m_outputName, m_outputChangeable, _
                           m_iconImageName, m_helpContext)

    End Sub
#End Region

#Region "Reading an object（データオブジェクトの読き込み）"
    'Called when it is connected with the upper stream object

    Public Function loadObject(ByRef vmsObj As Object) As Boolean

        Dim bOK As Boolean

        bOK = False ' must be rewritten

        'Modify if necessary

        m_vmsObj = vmsObj

        'Maintain consistency
        bOK = True

        loadObject = bOK

    End Function
#End Region

#Region "Actuating the procedures（プログラムの作動）"
    'Called when the icon is touched or the menu was selected
    Public Function show() As Boolean
        Dim bOK As Boolean

        bOK = run()

        show = bOK

    End Function
#End Region

#Region "Running the procedures（プログラムの実行）"
    'Save object, if necessary. Called when the “run” is selected
    Public Function run() As Boolean

        'This application use only 'script_xxxxx' as file name
        Dim scriptFileName As String = m_vmsObj.getOneTempFile
        ' Starts empty, so no inputs yields a zero-length list.
        Dim files(-1) As String
        Dim key As Short = m_vmsObj.getMyIconKey
        Dim count As Integer = m_vmsObj.getMyRealInputTableNum(key)

        ' Connected upstream tables take priority. The selection dialog is used only when none are
        ' connected.
        If count > 0 Then
            'Old version
            Dim ii As Integer = 0
            Dim name As String = "init"
            ' The seed value only forces the first pass. An empty name from getInputVdtFile ends
            ' the list, so an upstream gap stops collection there.
            Do While (name <> "")
                name = m_vmsObj.getInputVdtFile(ii)
                If name <> "" Then
                    ' ReDim Preserve takes the upper bound, so index ii grows the array to ii + 1
                    ' entries and keeps earlier names.
                    ReDim Preserve files(ii)
                    files(ii) = name
                    ii += 1
                End If
            Loop
        Else
            'New ver1.3
            Dim formClass As New frmBigDataFileSelect
            formClass.loadObject(m_vmsObj)
            formClass.run()
            If formClass.OKPushed = True Then
                files = formClass.getFileList()
            Else
                ' Leaving here returns False, and no script is written or run.
                Exit Function 'CANCELED maybe. No change, so return immediately
            End If
        End If

        Call makeScriptFile(scriptFileName, files) 'make a script which simulates same operation
        If Not m_vmsObj.runScript(scriptFileName) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました。")
            ' Returns False after the failure is reported under this step's caption.
            Exit Function
        End If


        run = True

    End Function
#End Region

    Public Function paramFormCancelIsPushed() As Boolean
        paramFormCancelIsPushed = m_paramFormCancelIsPushed
    End Function

   
End Class
