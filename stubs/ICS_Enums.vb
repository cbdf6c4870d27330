' Stand-in for the outside library ICS_Enums. Its enumFormOpeningMode is the same type as
' LANTAVIA_Enums.enumFormOpeningMode (both come from FormOpeningModes), as the list screens
' override one Mode property with either name; so ICS_Enums is a class in the global namespace.
Namespace Global

    ''' <summary>The form opening modes, under the names both enum libraries give them.</summary>
    Public MustInherit Class FormOpeningModes
        Public Enum enumFormOpeningMode
            Listbox = 1
            SELECTION_SCREEN = 1
            enmLoads_As_ListBox = 1
            Listing = 2
            MAINTENANCE_SCREEN = 2
            enmLoads_As_Listing = 2
            frmAddMode = 3
            AddNew = 3
            NewRecord = 3
            Entry = 3
            frmViewEditMode = 4
            EditWithBrowse = 4
            Edit = 4
            frmViewReadOnlyMode = 5
            ViewWithBrowse = 5
            View = 5
        End Enum
    End Class

    Public NotInheritable Class ICS_Enums
        Inherits FormOpeningModes

        Public Enum enumICSModules
            User = 1
            ICS_Mobile = 12
        End Enum

        Public Enum eValStdText
            NotBlank
        End Enum

        Public Enum eValAdvText
            OneFieldReq
        End Enum
    End Class

End Namespace
