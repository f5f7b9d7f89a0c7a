Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports FENROTOR_World
Imports FENROTOR_World_Menu_Builder1


Namespace CyroLio
Public Class PanelOfButtonAutoWrap
    'Contains and wraps buttons that are placed at same x with a arranged vertical
    'with label, can resize both
    'controls can be inserted or removed

    'Constructor

    Private _panel As Panel
    ''' <summary>
    ''' The order of this list sets the top-to-bottom layout in TriggerRearrange.
    ''' </summary>
    Private list As List(Of ButtonAutoWrap)

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="newpanel"></param>
    ''' <param name="setfocus_manually">OBSOLETE, CHECK THIS OUT WHETHER CAN BE DELETED, TRUE: button.mouse_move event change backcolor, false: keep backcolor </param>
    Public Sub New(newpanel As Panel, Optional setfocus_manually As Boolean = False)

        SetFocusManually = setfocus_manually

        _panel = newpanel
        Populate_ButtonAutoWrap_List()

        SelectedHighlightBackColor = Color.LightBlue
        NormalBackColor = _panel.BackColor

        'Takes all controls from panel and adds them as ButtonAutoWrap 
    End Sub

    'Any buttons in upper list will be sorted and added
    Private Sub Populate_ButtonAutoWrap_List()
        ' Rebuilds the wrapper list from scratch, replacing any earlier contents.
        list = New List(Of ButtonAutoWrap) 'New list, in case it was made already 
        For Each k As Control In CType(GetButtonsFromTop(_panel), List(Of Control))
            Add_ButtonAutoWrap(k)
        Next
    End Sub


    Private Sub Add_ButtonAutoWrap(ByVal button As Control, Optional ByVal index As Integer = -1)

        Dim j As New ButtonAutoWrap(button, _panel, True)

        Try
            If index = -1 Then
                list.Add(j)
            Else
                list.Insert(index, j)
            End If
        Catch : list.Add(j) : End Try 'set last if the index is past the end of list

        'set focus manually?
        Dim sender As Button = TryCast(button, Button)
        If sender IsNot Nothing Then
            AddHandler sender.Click, AddressOf ButtonClick

        End If

        If SetFocusManually Then AddHandler button.MouseMove, AddressOf control_MouseMove

    End Sub

    Private Sub control_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        _panel.Focus()
    End Sub

    ''' <summary>
    ''' OBSOLETE
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SetFocusManually As Boolean


    ''' <summary>
    ''' No return type is declared, so this returns Object and callers must convert it.
    ''' </summary>
    Public Shared Function GetButtonsFromTop(ByVal panel As Panel)
        'Get panel, return list of buttons top of list = top panel
        'This is to gather all existing buttons / labels by looping

        Dim buttonlist As New List(Of Control)
        'First add all to a list

        For Each k As Control In panel.Controls()
            ' Hidden controls are left out, so they get no wrapper, handler or selection index.
            If k.Visible = True Then buttonlist.Add(k)
        Next

        'Sort list

        buttonlist.Sort(AddressOf CompareTop) 'Return -1, 0, 1
        Return buttonlist

    End Function

    ''' <summary>
    ''' List.Sort is not stable, so controls with equal Top may come back in any order.
    ''' </summary>
    Private Shared Function CompareTop(ByVal b1 As Control, ByVal b2 As Control) As Integer
        Dim result As Integer
        If b1.Top > b2.Top Then
            result = 1 'Higher comes first
        ElseIf b1.Top < b2.Top Then
            result = -1 'Higher comes first
        Else
            result = 0
        End If
        Return result
    End Function

#Region "Collection, ..."
    ReadOnly Property Panel As Panel
        Get
            Return _panel
        End Get
    End Property

    Function ScrollBarIsVisible() As Boolean
        Return _panel.VerticalScroll.Visible
    End Function

    'resize buttons
    Sub TriggerResize(Optional ByVal partiallyhidescroll As Boolean = False, Optional ByVal extendtheheight As Boolean = False)

        If partiallyhidescroll Then
            ' Making the panel 14 px wider than its parent pushes the vertical scrollbar past the
            ' parent's visible area.
            Panel.Width = Panel.Parent.Width + 14 '(scrollwidth) 
            Panel.Top = 0
            Panel.Left = 0
            Panel.Height = Panel.Parent.Height
        End If

        'Give new width to all and to Panel
        For Each k As ButtonAutoWrap In list
            k.Control.Left = 9
            If k.Label Is Nothing Then

            Else
                ' Size(0,0) removes the label's size limits so it can take the new width.
                k.Label.MaximumSize = New Size(0, 0)
                k.Label.MinimumSize = New Size(0, 0)
            End If
            ' Leaves room for the left offset and the scrollbar.
            k.Control.Width = _panel.Width - 40 'CAREFUL not tr to resize the buttons / labels TOWARD scrollbar
            k.TriggerResize()

        Next

        TriggerRearrange(extendtheheight)
    End Sub

    'sort 
    'rearrange positons
    Sub TriggerRearrange(Optional ByVal extendtheheight As Boolean = False)

        Dim controlabove As ButtonAutoWrap = Nothing
        Dim verticalspace As Integer = 3

        For Each k As ButtonAutoWrap In list

            'Next positions 
            If controlabove Is Nothing Then
                ' AutoScrollPosition.Y is zero or negative, so the first control sits 10 px below
                ' the top of the scrolled content.
                k.Control.Top = 10 + _panel.AutoScrollPosition.Y 'Initial
            Else
                'positions buttons
                k.Control.Top = controlabove.Control.Top + controlabove.Control.Height + verticalspace

            End If
            controlabove = k

        Next

        'Extend the panel height if rearrangement falls off the panel
        If extendtheheight AndAlso controlabove IsNot Nothing Then
            ' Height reaches the bottom of the last control plus a 10 px margin.
            _panel.Height = controlabove.Control.Top + controlabove.Control.Height + 10
        End If

    End Sub

    'adds to sorted list
    ''' <summary>
    ''' Insert button with automatic control position
    ''' </summary>
    ''' <param name="buttonORlabel"></param>
    ''' <param name="index">the position on the list to be added</param>
    ''' <remarks></remarks>
    Sub Insert(ByVal buttonORlabel As Control, Optional ByVal index As Integer = -1)

        'Add actually control
        _panel.Controls.Add(buttonORlabel)

        Add_ButtonAutoWrap(buttonORlabel, index)

    End Sub

    'removes from sorted list
    ''' <summary>
    ''' Disposes current
    ''' </summary>
    ''' <param name="buttonOrLabel"></param>
    ''' <remarks></remarks>
    Sub Remove(ByVal buttonOrLabel As Control, Optional ByVal noReArrange As Boolean = False)

        'only remove
        _panel.Controls.Remove(buttonOrLabel)

        ' The MouseMove handler is removed only if the flag has the same value it had when the
        ' control was added.
        If SetFocusManually Then RemoveHandler buttonOrLabel.MouseMove, AddressOf control_MouseMove

        'Remove from wrapped list, buttonOrLabel points sometimes to Label, sometimes to Button
        Dim wrap As ButtonAutoWrap = Nothing
        For Each k As ButtonAutoWrap In list
            If k.Control Is buttonOrLabel Then
                wrap = k
                Exit For
            End If
        Next

        If wrap IsNot Nothing Then

            list.Remove(wrap)

            ' The Click handler is removed only when the control was found in list.
            If wrap.Button IsNot Nothing Then RemoveHandler wrap.Button.Click, AddressOf ButtonClick

        End If

        If noReArrange = False Then TriggerRearrange()

    End Sub

    'remove events eventhandlers
    ''' <summary>
    ''' Remove from list, dispose and remove eventhandlers
    ''' </summary>
    ''' <remarks></remarks>
    Sub Dispose()
        'remove evennets
        For Each Shortcut As ButtonAutoWrap In list
            If Shortcut.Button IsNot Nothing Then RemoveHandler Shortcut.Button.Click, AddressOf ButtonClick

        Next
    End Sub

    Sub MoveButtonTo(ByVal buttonORlabel As Control, Optional ByVal index As Integer = -1)

    End Sub


    'EVENTHANDLER TO PARAMETER
    Public Event Button_Click As EventHandler
    Private Sub ButtonClick(sender As Object, e As EventArgs)
        ' Highlighting happens before the event is raised, so subscribers see the updated
        ' selection.
        If Me.Editmode Then EditModeButtonClick(sender, e)

        RaiseEvent Button_Click(sender, e)

    End Sub


#End Region


#Region "Selected all"

    Public Property Editmode As Boolean

    Property NormalBackColor As Color

    Property SelectedHighlightBackColor As Color


    Private Sub EditModeButtonClick(sender As Object, e As EventArgs)
        'highlight selected shortcut, remove highlight from any others
        If Control.ModifierKeys <> Keys.Control Then 'If not ctrl, then deselect all
            ClearSelection()
        End If
        ' Only Button controls get this handler, so sender is a Button here.
        Dim tsc As Button = sender
        Selected(tsc, True)

    End Sub

    'returns selection index list
    'to avoid button is selceted and NOT in selection: imporant for add to selection using ctrl
    Function Selection_Indices(Optional ByVal controls As List(Of Control) = Nothing) As List(Of Integer)
        Dim zIndexSelection As New List(Of Integer)

        If controls Is Nothing Then controls = GetButtonsFromTop(_panel)

        Dim zIDX As Integer
        For Each k As Control In controls

            'get selection
            If k.BackColor = SelectedHighlightBackColor Then zIndexSelection.Add(zIDX)
            zIDX = zIDX + 1

        Next

        Return zIndexSelection

    End Function

    Function Selection() As List(Of Button)
        Dim zSelectionList As New List(Of Button)

        'Decide order
        Dim controls As List(Of Control) = GetButtonsFromTop(_panel)

        'get selection
        For Each k As Control In controls
            ' Selection is recognised only by BackColor, so any control whose color equals the
            ' highlight color counts as selected.
            If k.BackColor = SelectedHighlightBackColor Then zSelectionList.Add(k)
        Next

        Return zSelectionList

    End Function


    Sub ClearSelection()
        'remove highlight from any
        For Each k As Control In _panel.Controls
            ' This resets to the panel's current BackColor, which can differ from NormalBackColor
            ' if either was changed after construction.
            If TypeOf k Is Button Then k.BackColor = _panel.BackColor
        Next

    End Sub


    Sub Selected(ByVal button As Button, ByVal flag As Boolean)
        ''select button
        button.FlatAppearance.BorderSize = 0

        If flag Then 'Highlight
            button.BackColor = SelectedHighlightBackColor
        Else 'Remove highlight 
            button.BackColor = Me.NormalBackColor
        End If
    End Sub

    Function LastSelectedIndex() As Integer
        Dim id As Integer = -1

        ' Indices count visible controls sorted by Top. MoveUp and MoveDown use them as positions
        ' in list, so they match only while list mirrors that top-to-bottom order.
        Dim selection As List(Of Integer) = Selection_Indices()
        If selection.Count > 0 Then
            ' This is the bottommost selected control.
            id = selection.Last
        End If

        Return id

    End Function

    'MUST BE SORTED
    Sub MoveUp(ByVal selection As List(Of Integer))
        'Move up selected
        If selection.Count = 0 Then Exit Sub 'BACK
        '--------------
        Dim index As Integer = selection(0)

        'use buttonlist by index in selection
        '1) get all selected buttonlists by index from the list
        index -= 1
        If index < 0 Then index = 0

        Dim zUpList As New List(Of ButtonAutoWrap)
        For Each k As Integer In selection
            zUpList.Add(list(k))
        Next

        'remove button from list ------------------------------------------

        index = selection(0) - 1
        If index < 0 Then index = 0

        ' Removing from the highest index first keeps the lower indices still valid. The caller's
        ' list is reversed in place.
        selection.Reverse()
        For Each k As Integer In selection
            list.RemoveAt(k)
        Next

        '2) Add in new location in list
        zUpList.Reverse()
        For Each btn In zUpList
            list.Insert(index, btn)
        Next

        TriggerRearrange()

    End Sub

    'MUST BE SORTED
    Sub MoveDown(ByVal selection As List(Of Integer))

        'Move down selected
        If selection.Count = 0 Then Exit Sub 'BACK
        '--------------
        Dim index As Integer = selection.Last
        index += 1

        'use buttonlist by index in selection
        '1) get all selected buttonlists by index from the list
        selection.Reverse()
        selection.Reverse()
        Dim zDownList As New List(Of ButtonAutoWrap)
        For Each k As Integer In selection
            zDownList.Add(list(k))
        Next

        'remove button from list ------------------------------------------
        index = selection.Last
        ' Worked example: selection {2,3} in six items gives 3+2=5, and after the count is
        ' subtracted the block is reinserted at 3 and 4, one place lower.
        index += 2

        selection.Reverse()
        For Each k As Integer In selection
            list.RemoveAt(k)
        Next


        index -= selection.Count
        For Each btn In zDownList
            Try
                list.Insert(index, btn)
            Catch ex As Exception : list.Add(btn) : End Try 'Except set last if at end of list

            index += 1
        Next

        TriggerRearrange()

    End Sub


#End Region

End Class
End Namespace
