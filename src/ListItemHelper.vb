''' <summary>
''' Reads the id a list row carries: object list rows begin with their slot number and type list
''' rows end with their type value, so the first number in the row is the id.
''' </summary>
Module ListItemHelper

    ''' <summary>
    ''' list is a ListBox or a ComboBox; -1 when no row is selected or the row holds no number.
    ''' </summary>
    Public Function GetSelectedId(ByVal list As Object) As Integer
        If list.SelectedIndex = -1 Then Return -1
        Return GetId(list.SelectedItem.ToString())
    End Function

    ''' <summary>
    ''' The first number in the row; -1 when it holds none.
    ''' </summary>
    Public Function GetId(ByVal row As String) As Integer
        Dim number As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(row, "\d+")
        If Not number.Success Then Return -1
        Return CInt(number.Value)
    End Function

End Module
