Option Strict Off
Option Explicit On

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public NotInheritable Class MainWindow2
    Inherits Window

    Private Sub ItemList_Drop(sender As Object, e As DragEventArgs)
        Dim hitResult As Object = Nothing
        Dim posY As Integer
        Dim offset As Integer
        Dim lineY As Integer
        Dim dropPoint As Point
        Dim maxY As Integer
        Dim targetId As Integer
        Dim newText As String
        Dim droppedText As String

        If e.Data.GetDataPresent(StringTable.GetString(-1023254850)) Then
            ' The value stays 10 when no row is found or when the search below throws, because
            ' the catch swallows the error.
            targetId = 10
            Try
                dropPoint = e.GetPosition(Me)
                hitResult = VisualTreeHelper.HitTest(Me, dropPoint)
                If CallByName(hitResult, StringTable.GetString(-1023254895), CallType.Get).ToString() = StringTable.GetString(-1023254911) Then
                    targetId = CInt(CallByName(CallByName(CallByName(CallByName(hitResult, StringTable.GetString(-1023254807), CallType.Get), StringTable.GetString(-1023254823), CallType.Get), StringTable.GetString(-1023254836), CallType.Get), StringTable.GetString(-1023251842), CallType.Get))
                Else
                    ' The drop missed a row, so probe outward one unit at a time, first below
                    ' and then above. A drop at y=40 probes 41, 39, 42, 38 and so on, and the
                    ' first row hit wins.
                    posY = CInt(dropPoint.Y)
                    maxY = CInt(posY + ItemList.ActualHeight)
                    offset = 0
                    For lineY = posY To maxY
                        offset += 1
                        If posY + offset <= ItemList.ActualHeight Then
                            ' The probes all use x=100, so a row only counts if it covers that
                            ' column.
                            hitResult = VisualTreeHelper.HitTest(Me, New Point(100, posY + offset))
                            If CallByName(hitResult, StringTable.GetString(-1023254895), CallType.Get).ToString() = StringTable.GetString(-1023254911) Then
                                targetId = CInt(CallByName(CallByName(CallByName(CallByName(hitResult, StringTable.GetString(-1023254807), CallType.Get), StringTable.GetString(-1023254823), CallType.Get), StringTable.GetString(-1023254836), CallType.Get), StringTable.GetString(-1023251842), CallType.Get))
                                Exit For
                            End If
                        End If
                        If posY - offset > 0 Then
                            hitResult = VisualTreeHelper.HitTest(Me, New Point(100, posY - offset))
                            If CallByName(hitResult, StringTable.GetString(-1023254895), CallType.Get).ToString() = StringTable.GetString(-1023254911) Then
                                targetId = CInt(CallByName(CallByName(CallByName(CallByName(hitResult, StringTable.GetString(-1023254807), CallType.Get), StringTable.GetString(-1023254823), CallType.Get), StringTable.GetString(-1023254836), CallType.Get), StringTable.GetString(-1023251842), CallType.Get))
                                Exit For
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

            ' If no item's value equals targetId, the selection is left as it was.
            For index As Integer = 0 To ItemList.Items.Count - 1
                If CallByName(ItemList.Items(index), StringTable.GetString(-1023251842), CallType.Get) = targetId Then
                    ItemList.SelectedItem = ItemList.Items(index)
                    Exit For
                End If
            Next

            HandleItemDrop(True, String.Empty, targetId, e)
            Return
        End If

        Try
            droppedText = CStr(e.Data.GetData(DataFormats.Text))
            ' The drag flag is cleared and the event marked handled before the empty check, so
            ' even an empty text drop ends the drag.
            AppState.IsDragging = False
            e.Handled = True
            If droppedText = "" Then Return

            ToolWindowMenuItem.IsChecked = True
            ToggleToolWindow()

            Dim textDropPoint As Point = e.GetPosition(Me)
            ' If the hit element is not a TextBlock, reading Parent throws, the catch swallows
            ' it, and the dropped text is dropped silently.
            Dim parentElement As DependencyObject = TryCast(CallByName(VisualTreeHelper.HitTest(Me, textDropPoint), StringTable.GetString(-1023254895), CallType.Get), TextBlock).Parent
            Dim itemId As Integer = CInt(CallByName(CallByName(parentElement, StringTable.GetString(-1023255246), CallType.Get), StringTable.GetString(-1023251849), CallType.Get))
            Dim itemSortOrder As Integer = CInt(CallByName(CallByName(parentElement, StringTable.GetString(-1023255246), CallType.Get), StringTable.GetString(-1023251842), CallType.Get))
            Dim currentText As String = CStr(CallByName(CallByName(parentElement, StringTable.GetString(-1023255246), CallType.Get), StringTable.GetString(-1023250697), CallType.Get))

            newText = currentText & StringTable.GetString(-1023273957) & droppedText
            newText = AppState.CleanListenFor(newText)

            ' If cleaning leaves the phrase unchanged, no undo step is recorded and nothing is
            ' saved.
            If currentText <> newText Then
                RecordUndoStep(ActionKind.drop)
                AppState.IsUpdating = True
                Dim record As Push2Run.MyTable1Class = AppState.GetCommandById(itemId)
                record.ListenFor = newText
                ' Only ListenFor changed, but the full record is written back field by field.
                With record
                    AppState.UpdateCommand(.ID, .SortOrder, .DesiredStatus, .WorkingStatus, .Description, .ListenFor, .Open, .Parameters, .StartIn, .Admin, .StartingWindowState, .KeysToSend)
                End With
                ' Reload with the current filter before refreshing the selection.
                LoadCommandList(AppState.CurrentView.FilterText)
                AppState.RefreshSelection(-1)
                AppState.IsUpdating = False
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
