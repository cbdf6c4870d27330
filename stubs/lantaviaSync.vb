' Stand-in for the outside library lantaviaSync: the same synchronisation base and attributes as
' icsSync (stubs/icsSync.vb), under the other library's name.
Namespace Global.lantaviaSync

    Public Class cls_Sync
        Inherits Global.icsSync.cls_Sync
    End Class

End Namespace
