' Stand-in for the outside library LANTAVIA_Enums: function and menu-item types and how a host menu
' item maps to a secured function. A class in the global namespace, sharing enumFormOpeningMode
' with ICS_Enums (see stubs/ICS_Enums.vb).
Namespace Global

    Public NotInheritable Class LANTAVIA_Enums
        Inherits FormOpeningModes

        ''' <summary>[Function].Type. Menu nodes are the module's functions (Normal); web functions are 20.</summary>
        Public Enum enumFunctionType
            Link = 1
            Normal = 2
            _ftLANTAVIAFunction = 2
            Node = 2
            Button = 3
            Function_Area = 4
            Function_Dock = 5
            Web = 20
        End Enum

        ''' <summary>The kinds of item in the host's menu tree; each is secured as the function type of the same value.</summary>
        Public Enum enumLANTAVIAMenuItemType
            Link = 1
            Node = 2
            Button = 3
            Function_Area = 4
            Function_Dock = 5
        End Enum

        Public Class clsMenuItemCommon
            Public Shared Function MapSecurityFunctionType(ByVal eMenuItemType As enumLANTAVIAMenuItemType) As enumFunctionType
                Return CType(eMenuItemType, enumFunctionType)
            End Function

            ''' <summary>The colour a menu item of this type is drawn in; grey when bDisabled.</summary>
            Public Shared Function GetMenuItemForeColor(ByVal eMenuItemType As enumLANTAVIAMenuItemType, ByVal bDisabled As Boolean) As System.Drawing.Color
                If bDisabled Then Return System.Drawing.Color.Gray
                Select Case eMenuItemType
                    Case enumLANTAVIAMenuItemType.Button
                        Return System.Drawing.Color.DarkBlue
                    Case enumLANTAVIAMenuItemType.Link
                        Return System.Drawing.Color.DarkGreen
                    Case enumLANTAVIAMenuItemType.Function_Area, enumLANTAVIAMenuItemType.Function_Dock
                        Return System.Drawing.Color.DarkRed
                    Case Else
                        Return System.Drawing.Color.Black
                End Select
            End Function
        End Class
    End Class

End Namespace
