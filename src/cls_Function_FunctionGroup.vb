' Maps one row of the Function_FunctionGroup link table, pairing a FunctionID with a
' FunctionGroupID under its own ID.
Imports icsSync.cls_Sync

<Table("Function_FunctionGroup", IsSync:=True)> _
Public Class cls_Function_FunctionGroup
    Inherits cls_Sync

    <Field(False)> Public ID As Long
    <Field(DependantClass:="BrataTec.cls_Function", GUIDLookup:=True, GUIDLookupTable:="Function")> Public FunctionID As Long
    <Field(DependantClass:="BrataTec.cls_FunctionGroup", GUIDLookup:=True, GUIDLookupTable:="FunctionGroup")> Public FunctionGroupID As Long
End Class
