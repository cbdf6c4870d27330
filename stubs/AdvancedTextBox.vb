' Stand-in for the outside library AdvancedTextBox: the plain input controls of the forms and the
' lookup box, which resolves what is typed to a record (through its DetailsObject, a parameter type
' of the Param table, or the pick list of its MenuName), shows it as its Mode says and raises
' ID_Changed; its browse button opens that pick list.
Imports System.Windows.Forms

Namespace Global.AdvancedTextBox

    Public Enum eSearchField
        ID
        Code
        Desc
    End Enum

    Public Enum DisplayMode
        CodeOnly
        DescriptionOnly
        CodeAndDescription
        Code_Description = CodeAndDescription
        CodeAndDescriptionReadOnly
        OneFieldOnly
    End Enum

    ''' <summary>Finds one record by ID, code or description; True and the three values only for a unique match.</summary>
    Public Interface iGetDetails
        Function GetDetails(ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String, ByVal sSearch1 As String, ByVal sSearch2 As String, ByVal eSearch As eSearchField, ByVal chlHandler As Global.CentralHandlerLibrary.Handler) As Boolean
    End Interface

    Public Class StdTextBox
        Inherits TextBox
    End Class

    Public Class StdCheckBox
        Inherits CheckBox
    End Class

    Public Class StdComboBox
        Inherits ComboBox
    End Class

    Public Class AdvancedTextBox
        Inherits TextBox

        Public Event ID_Changed(ByVal sender As Object, ByVal e As EventArgs)

        Private _lID As Long
        Private _sCode As String = ""
        Private _sDescription As String = ""
        Private _sShownText As String = ""
        Private _bShowing As Boolean
        Private _btnBrowse As Button
        Private _eMode As DisplayMode
        Private ReadOnly _lblDescription As New Label With {.AutoEllipsis = True, .Visible = False}

        Public Property AlwaysExactMatch As Boolean
        Public Property BrowseButtonExist As Boolean
        Public Property CentralHandler As Global.CentralHandlerLibrary.Handler
        Public Property DetailsObject As iGetDetails
        Public Property DisableMoveToNextField As Boolean
        Public Property DoNotBrowseEmpty As Boolean
        Public Property MenuName As String = ""
        Public Property NumericValue As Double
        Public Property ParamName As String = ""
        Public Property SearchField1Value As String = ""
        Public Property SearchField2Value As String = ""
        ''' <summary>True: what is typed is a new code and is not looked up.</summary>
        Public Property SuppressLookup As Boolean

        ''' <summary>The button that opens the pick list.</summary>
        Public Property BrowseButton As Button
            Get
                Return _btnBrowse
            End Get
            Set(ByVal value As Button)
                If _btnBrowse IsNot Nothing Then RemoveHandler _btnBrowse.Click, AddressOf BrowseButton_Click
                _btnBrowse = value
                If _btnBrowse IsNot Nothing Then AddHandler _btnBrowse.Click, AddressOf BrowseButton_Click
            End Set
        End Property

        Public Property Mode As DisplayMode
            Get
                Return _eMode
            End Get
            Set(ByVal value As DisplayMode)
                _eMode = value
                ShowDescriptionLabel()
            End Set
        End Property

        ''' <summary>The record's ID (0: none); a change raises ID_Changed.</summary>
        Public Property ID As Long
            Get
                Return _lID
            End Get
            Set(ByVal value As Long)
                If value = _lID Then Return
                _lID = value
                RaiseEvent ID_Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Code As String
            Get
                Return _sCode
            End Get
            Set(ByVal value As String)
                _sCode = If(value, "")
                ShowDetails()
            End Set
        End Property

        Public Property Description As String
            Get
                Return _sDescription
            End Get
            Set(ByVal value As String)
                _sDescription = If(value, "")
                ShowDetails()
            End Set
        End Property

        ''' <summary>Shows the code (or, DescriptionOnly, the description) in the box, and the description beside it when the mode shows both.</summary>
        Private Sub ShowDetails()
            _bShowing = True
            Text = If(_eMode = DisplayMode.DescriptionOnly, _sDescription, _sCode)
            _bShowing = False
            _sShownText = Text
            _lblDescription.Text = _sDescription
            ShowDescriptionLabel()
        End Sub

        ''' <summary>The description label stands right of the box (and its browse button), up to the next field.</summary>
        Private Sub ShowDescriptionLabel()
            _lblDescription.Visible = Visible AndAlso (_eMode = DisplayMode.CodeAndDescription OrElse _eMode = DisplayMode.CodeAndDescriptionReadOnly)
            If Not _lblDescription.Visible OrElse Parent Is Nothing Then Return
            Dim iLeft As Integer = If(_btnBrowse IsNot Nothing, Math.Max(Right, _btnBrowse.Right), Right) + 6
            Dim iEnd As Integer = Parent.ClientSize.Width
            For Each ctlOther As Control In Parent.Controls
                If Not TypeOf ctlOther Is Label AndAlso ctlOther.Left >= iLeft AndAlso ctlOther.Top < Bottom AndAlso ctlOther.Bottom > Top Then iEnd = Math.Min(iEnd, ctlOther.Left)
            Next
            _lblDescription.SetBounds(iLeft, Top + 3, Math.Max(0, iEnd - iLeft - 6), Height - 3)
            _lblDescription.BringToFront()
        End Sub

        ''' <summary>True when the box is empty or shows the record it resolved to.</summary>
        Public Function IsExactMatch() As Boolean
            Return Text.Trim = "" OrElse (_lID <> 0 AndAlso Text = _sShownText)
        End Function

        ''' <summary>Fills Code, Description and the box for lID, or for the current ID when lID is 0.</summary>
        Public Sub PopulateDetails(ByVal lID As Long)
            If lID <= 0 Then lID = _lID
            Dim sCode As String = ""
            Dim sDescription As String = ""
            If lID = 0 OrElse Not Find(eSearchField.ID, lID, sCode, sDescription) Then
                lID = 0
                sCode = ""
                sDescription = ""
            End If
            SetRecord(lID, sCode, sDescription)
        End Sub

        ''' <summary>True: opens the pick list and takes the chosen row. False: resolves what is typed.</summary>
        Public Sub LookupCode(ByVal bShowList As Boolean)
            If Not bShowList Then
                ResolveText()
                Return
            End If
            If [ReadOnly] OrElse Not Enabled Then Return
            Using frmList As Global.AdvancedSearch.Listing = PickList()
                If frmList Is Nothing Then Return
                If frmList.ShowDialog(FindForm()) = DialogResult.OK Then
                    SetRecord(frmList.ID, frmList.Code, frmList.Description)
                    PopulateDetails(frmList.ID)
                End If
            End Using
        End Sub

        Private Sub SetRecord(ByVal lID As Long, ByVal sCode As String, ByVal sDescription As String)
            _sCode = sCode
            _sDescription = sDescription
            ShowDetails()
            ID = lID
        End Sub

        ''' <summary>Looks up what is typed (by code, and for a description box also by description); nothing found leaves ID 0.</summary>
        Private Sub ResolveText()
            If Text = _sShownText AndAlso (_lID <> 0 OrElse Text = "") Then Return
            Dim lID As Long
            Dim sCode As String = Text.Trim
            Dim sDescription As String = Text.Trim
            If sCode = "" Then
                SetRecord(0, "", "")
            ElseIf Find(eSearchField.Code, lID, sCode, sDescription) OrElse (_eMode = DisplayMode.DescriptionOnly AndAlso Find(eSearchField.Desc, lID, sCode, sDescription)) Then
                SetRecord(lID, sCode, sDescription)
            Else
                _sCode = ""
                _sDescription = ""
                _lblDescription.Text = ""
                ID = 0
            End If
        End Sub

        ''' <summary>Finds one record through the DetailsObject, the Param table or the pick list, in that order.</summary>
        Private Function Find(ByVal eSearch As eSearchField, ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String) As Boolean
            If DetailsObject IsNot Nothing Then Return DetailsObject.GetDetails(lID, sCode, sDescription, SearchField1Value, SearchField2Value, eSearch, CentralHandler)
            Using frmList As Global.AdvancedSearch.Listing = PickList()
                If frmList Is Nothing Then Return False
                Dim drwFound As DataRow
                Select Case eSearch
                    Case eSearchField.ID
                        drwFound = frmList.FindRow(CentralHandler, 0, CStr(lID))
                    Case eSearchField.Code
                        drwFound = frmList.FindRow(CentralHandler, 1, sCode)
                    Case Else
                        drwFound = frmList.FindRow(CentralHandler, 2, sDescription)
                End Select
                If drwFound Is Nothing Then Return False
                lID = CLng(drwFound(0))
                sCode = drwFound(1).ToString
                sDescription = If(drwFound.Table.Columns.Count > 2, drwFound(2).ToString, "")
                Return True
            End Using
        End Function

        ''' <summary>The pick list of the parameter type (ParamName) or of the host's MenuName, or Nothing.</summary>
        Private Function PickList() As Global.AdvancedSearch.Listing
            If ParamName <> "" Then
                Dim frmParams As New Global.AdvancedSearch.Listing With {.Name = "frmParamListbox", .Text = ParamName, .Parameters = {ParamName}, .Mode = Global.ICS_Enums.enumFormOpeningMode.Listbox, .CentralHandler = CentralHandler}
                AddHandler frmParams.Load, Sub() frmParams.Initialise()
                Return frmParams
            End If
            If MenuName = "" Then Return Nothing
            Return TryCast(CentralHandler.ApplicationObject.GetForm(MenuName), Global.AdvancedSearch.Listing)
        End Function

        Private Sub BrowseButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            LookupCode(True)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            ' Emptying the box empties the record.
            If Not _bShowing AndAlso Text = "" AndAlso _lID <> 0 Then SetRecord(0, "", "")
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            If Not SuppressLookup AndAlso Not [ReadOnly] Then ResolveText()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso Not DisableMoveToNextField AndAlso FindForm() IsNot Nothing Then
                FindForm().SelectNextControl(Me, True, True, True, True)
                e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing AndAlso _lblDescription.Parent Is Nothing Then Parent.Controls.Add(_lblDescription)
        End Sub


        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ShowDescriptionLabel()
        End Sub
    End Class

End Namespace
