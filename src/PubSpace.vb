''' <summary>
''' Program-wide shared state: working model instances, the current file name and path, loaded file
''' names, model record arrays with their counts, a wall database and numeric and flag settings.
''' </summary>
Public Module PubSpace
    Public tempHouse As New house
    Public tempSbld As New ShearBld
    Public tempWall As New CashWall
    Public CurrentFname, CurrentPath As String
    Public LoadedFnameH(), LoadedFnameS() As String
    Public HouseRecord() As house
    Public SbldRecord() As ShearBld
    Public NumberofHouse, NumberofSbld, numberofEQ As Integer
    Public Walldata As New WallDataBase
    Public Gravity, SaTn, SaDratio As Single
    Public UsePga As Boolean = True
    Public UseWeight As Boolean = True
End Module
