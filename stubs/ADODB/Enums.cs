// Stands in for Microsoft's ADO library (ADODB): the enums the programs use, with ADO's own numeric values.
namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }
    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }
    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3, adUseClientBatch = 3 }
    public enum CommandTypeEnum { adCmdUnspecified = -1, adCmdText = 1, adCmdTable = 2, adCmdStoredProc = 4, adCmdUnknown = 8, adCmdTableDirect = 512 }
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }
    public enum DataTypeEnum { adEmpty = 0, adDouble = 5, adVarChar = 200, adVarWChar = 202 }
    /// <summary>
    /// Only the input direction exists here; ADO also has output, input-output and return-value
    /// directions.
    /// </summary>
    public enum ParameterDirectionEnum { adParamInput = 1 }
    public enum AffectEnum { adAffectCurrent = 1 }
    public enum SchemaEnum { adSchemaTables = 20 }
    public enum EditModeEnum { adEditNone = 0, adEditInProgress = 1, adEditAdd = 2 }
    public enum EventReasonEnum
    {
        adRsnAddNew = 1, adRsnDelete = 2, adRsnUpdate = 3, adRsnUndoUpdate = 4, adRsnUndoAddNew = 5, adRsnUndoDelete = 6,
        adRsnRequery = 7, adRsnResynch = 8, adRsnClose = 9, adRsnMove = 10, adRsnFirstChange = 11
    }
    public enum EventStatusEnum { adStatusOK = 1, adStatusCancel = 4 }
}
