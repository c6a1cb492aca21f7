Imports ERP_Common

Namespace Workflow
    ''' <summary>
    ''' What one workflow step hands to the screen or routine that does its work (WF_Operations):
    ''' the step, the record it points at, the function and its type, and the step's result so far.
    ''' WF_FrmCartable fills it from the current cartable row.
    ''' </summary>
    Public Class WF_WorkParams
        Public RecordRowID As Long
        Public WF_ProcessStep_ID As Long
        Public WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult
        Public WF_Fix_FunctionType_ID As Enums.WF_Fix_FunctionType
        Public WF_Fix_Function_ID As Enums.WF_Fix_Function
    End Class
End Namespace
