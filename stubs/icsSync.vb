' Stand-in for the outside library icsSync: the base class and the attributes that mark a class and
' its fields for the host's synchronisation engine (which is not part of this module).
Namespace Global.icsSync

    Public Class cls_Sync

        ''' <summary>The table a class is synchronised with.</summary>
        <AttributeUsage(AttributeTargets.Class)>
        Public Class Table
            Inherits Attribute

            Public ReadOnly TableName As String
            Public IsSync As Boolean
            Public SyncType As String = ""

            Public Sub New(ByVal sTableName As String)
                TableName = sTableName
            End Sub
        End Class

        ''' <summary>How a field is synchronised: whether at all, and the table that resolves its foreign key by GUID.</summary>
        <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)>
        Public Class Field
            Inherits Attribute

            Public Sync As Boolean = True
            Public DependantClass As String = ""
            Public GUIDLookup As Boolean
            Public GUIDLookupTable As String = ""
            Public IgnoreValidation As Boolean

            Public Sub New()
            End Sub

            Public Sub New(ByVal bSync As Boolean)
                Sync = bSync
            End Sub
        End Class

    End Class

End Namespace
