Module WinformControlExtensions
    Public Function FindAllChildren(ByRef StartingContainer As Form) As List(Of Control)

        'Iterate through all the controls
        Dim FoundControls As New List(Of Control)
        For Each ctl As Control In StartingContainer.Controls
            ' Each control is added before its descendants, so the list is depth-first with every
            ' parent ahead of its children.
            FoundControls.Add(ctl)
            'Recursively call FindAllChildren for each child control
            If ctl.HasChildren Then
                ' ctl is typed Control, so this calls the Control overload below.
                FoundControls.AddRange(FindAllChildren(ctl))
            End If
        Next

        'Return the controls
        FindAllChildren = FoundControls

    End Function

    Public Function FindAllChildrenControle(ByRef StartingContainer As Control) As List(Of Control)

        'Iterate through all the controls
        Dim FoundControls As New List(Of Control)
        For Each ctl As Control In StartingContainer.Controls
            FoundControls.Add(ctl)
            'Recursively call FindAllChildren for each child control
            If ctl.HasChildren Then
                FoundControls.AddRange(FindAllChildren(ctl))
            End If
        Next

        'Return the controls
        FindAllChildrenControle = FoundControls

    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, for a container with no children; recursive calls only
    ''' arrive after a HasChildren check, so AddRange never receives Nothing.
    ''' </summary>
    Public Function FindAllChildren(ByRef StartingContainer As Control) As List(Of Control)

        'Iterate through all the controls

        If StartingContainer.HasChildren Then

            Dim FoundControls As New List(Of Control)
            For Each ctl As Control In StartingContainer.Controls
                FoundControls.Add(ctl)
                'Recursively call FindAllChildren for each child control
                If ctl.HasChildren Then
                    FoundControls.AddRange(FindAllChildren(ctl))
                End If
            Next

            'Return the controls
            Return FoundControls
        Else
            Return Nothing
        End If

    End Function
End Module
