Imports MTV3D65

''' <summary>
''' The level being edited: the object table, the 128 x 128 raw height grid and the landscape that
''' shows it. A raw cell holds (height - BaseHeights) * 5 + 3, as TerrainSculptor stores it.
''' </summary>
Module GameWorld

    Public Structure ObjectRecord
        Public Mesh As TVMesh
        Public IsFree As Boolean
        Public IsSelected As Boolean
        Public ObjectClass As ObjectManager.E_ObjectClass
        Public ModelType As Integer
        Public Owner As Integer
        Public TileX As Integer
        Public TileZ As Integer
        Public Width As Integer
        Public Depth As Integer
        Public Rotation As Integer
        Public PosX As Single
        Public PosY As Single
        Public PosZ As Single
        Public Angle As Single
        Public HeightOffset As Single
        Public Occupants() As Integer
        Public GeneralId As Integer
        Public ParentId As Integer
        Public GeneralKind As Byte
        Public GeneralParamA As Byte
        Public GeneralParamB As Byte
        Public GeneralParamC As UInt16
        Public GeneralParamD As UInt16
        Public GeneralParamE As Integer
        Public GeneralFlagA As Boolean
        Public GeneralFlagB As Boolean
        Public SpellParamA As Integer
        Public SpellParamB As Integer
        Public SpellParamC As Integer
        Public SpellParamD As Integer
        Public SpellParamE As Integer
        Public EffectX As Integer
        Public EffectZ As Integer
        Public Facing As Boolean
    End Structure

    ''' <summary>
    ''' Slot 0 exists and is free, so the first AllocateSlot finds it.
    ''' </summary>
    Public Objects() As ObjectRecord = {New ObjectRecord With {.IsFree = True}}
    ''' <summary>
    ''' Index 128 lets the generator's copy of column 128 stay inside the grid.
    ''' </summary>
    Public HeightMap(128, 128) As Short
    Public BaseHeights(128, 128) As Single
    Public MapOffsetX As Integer
    Public MapOffsetZ As Integer
    Public Land As TVLandscape
    ''' <summary>
    ''' The slot standing on each cell of the 256 x 256 object grid.
    ''' </summary>
    Public OccupiedCells(255, 255) As Integer

    ''' <summary>
    ''' Both ends are inclusive.
    ''' </summary>
    Public Function RandomBetween(ByVal low As Integer, ByVal high As Integer) As Integer
        Return TextureLoader.Generator.RandomRange(low, high)
    End Function

    ''' <summary>
    ''' Sets one raw cell and the landscape height it stands for; FlushHeightChanges shows it.
    ''' </summary>
    Public Sub HeightDifference(ByVal x As Integer, ByVal z As Integer, ByVal value As Integer)
        HeightMap(x, z) = CShort(value)
        Land.SetHeight(x * 32, z * 32, BaseHeights(x, z) + (value - 3) / 5.0F)
    End Sub

    ''' <summary>
    ''' Pushes the raw grid of the cell region into the landscape. -1 means to the last cell.
    ''' </summary>
    Public Sub UpdateHeightmap(ByVal x1 As Integer, ByVal z1 As Integer, ByVal x2 As Integer, ByVal z2 As Integer)
        If x2 = -1 Then x2 = 127
        If z2 = -1 Then z2 = 127
        For x As Integer = Math.Max(x1, 0) To Math.Min(x2, 127)
            For z As Integer = Math.Max(z1, 0) To Math.Min(z2, 127)
                HeightDifference(x, z, HeightMap(x, z))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the landscape's height changes in the cell region.
    ''' </summary>
    Public Sub RefreshLandscape(ByVal x1 As Integer, ByVal z1 As Integer, ByVal x2 As Integer, ByVal z2 As Integer)
        Land.FlushHeightChanges()
    End Sub

    Public Sub OccupyCells(ByVal slot As Integer, ByVal x As Integer, ByVal z As Integer, ByVal width As Integer, ByVal depth As Integer)
        For cellX As Integer = Math.Max(x, 0) To Math.Min(x + width - 1, 255)
            For cellZ As Integer = Math.Max(z, 0) To Math.Min(z + depth - 1, 255)
                OccupiedCells(cellX, cellZ) = slot
            Next
        Next
    End Sub

    ''' <summary>
    ''' Bytes of one object record in a level file, laid out as MapGenerator's records are.
    ''' </summary>
    Private Const RecordSize As Integer = 55

    ''' <summary>
    ''' Writes the height grid and every object that is not free to a level file.
    ''' </summary>
    Public Sub SaveMapData(ByVal path As String)
        ' Occupants are written as the position of their object in the file, which is the slot the
        ' object gets when the file is opened into an emptied table.
        Dim ordinal As New Dictionary(Of Integer, Integer)
        For k As Integer = 0 To ObjectManager.LastObjectIndex
            If Not Objects(k).IsFree Then ordinal(k) = ordinal.Count
        Next
        Using writer As New IO.BinaryWriter(IO.File.Create(path))
            For x As Integer = 0 To 127
                For z As Integer = 0 To 127
                    writer.Write(HeightMap(x, z))
                Next
            Next
            For k As Integer = 0 To ObjectManager.LastObjectIndex
                If Not Objects(k).IsFree Then writer.Write(ToRecord(Objects(k), ordinal))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads a level file into the height grid and the landscape and recreates its objects in
    ''' place of the ones there. A file that is no level is reported and changes nothing.
    ''' </summary>
    Public Sub LoadBedFile(ByVal path As String)
        Try
            Using reader As New IO.BinaryReader(IO.File.OpenRead(path))
                Dim gridSize As Integer = 128 * 128 * 2
                If reader.BaseStream.Length < gridSize Or (reader.BaseStream.Length - gridSize) Mod RecordSize <> 0 Then
                    Throw New IO.InvalidDataException(path & " is not a level file.")
                End If
                For x As Integer = 0 To 127
                    For z As Integer = 0 To 127
                        HeightMap(x, z) = reader.ReadInt16()
                    Next
                Next
                UpdateHeightmap(0, 0, -1, -1)
                RefreshLandscape(0, 0, -1, -1)
                ObjectManager.ClearAllObjects()
                Do While reader.BaseStream.Position < reader.BaseStream.Length
                    FromRecord(reader.ReadBytes(RecordSize))
                Loop
            End Using
        Catch ex As Exception
            TextureLoader.ShowError("Open level", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The coordinates the object's creation call took: 32-unit tiles for buildings, 16-unit cells
    ''' for the rest.
    ''' </summary>
    Private Sub GetCallCell(ByVal record As ObjectRecord, ByRef x As Integer, ByRef z As Integer)
        Select Case record.ObjectClass
            Case ObjectManager.E_ObjectClass.OT_Followers
                x = record.TileX : z = record.TileZ
            Case ObjectManager.E_ObjectClass.OT_Buildings
                x = 124 - record.TileX : z = record.TileZ - 2
            Case ObjectManager.E_ObjectClass.OT_Effect
                x = CInt(record.PosX) : z = CInt(record.PosZ)
            Case Else
                If record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And (record.ModelType = ObjectManager.E_GeneralTypes.Trigger Or record.ModelType = ObjectManager.E_GeneralTypes.Discovery) Then
                    x = CInt(record.PosX) : z = CInt(record.PosZ)
                Else
                    x = CInt((record.PosX - 8) / 16) : z = CInt((record.PosZ - 8) / 16)
                End If
        End Select
    End Sub

    Private Function ToRecord(ByVal record As ObjectRecord, ByVal ordinal As Dictionary(Of Integer, Integer)) As Byte()
        Dim bytes(RecordSize - 1) As Byte
        Dim x, z As Integer
        GetCallCell(record, x, z)
        bytes(0) = CByte(record.ModelType And 255)
        bytes(1) = CByte(record.ObjectClass)
        bytes(2) = 255
        If record.ObjectClass = ObjectManager.E_ObjectClass.OT_Followers Or record.ObjectClass = ObjectManager.E_ObjectClass.OT_Buildings Then
            bytes(2) = CByte(record.Owner)
        End If
        BitConverter.GetBytes(CShort(x)).CopyTo(bytes, 3)
        BitConverter.GetBytes(CShort(z)).CopyTo(bytes, 5)
        If record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And record.ModelType = ObjectManager.E_GeneralTypes.Discovery Then
            Dim spell() As Integer = {record.SpellParamA, record.SpellParamB, record.SpellParamC, record.SpellParamD, record.SpellParamE}
            For k As Integer = 0 To 4
                BitConverter.GetBytes(spell(k)).CopyTo(bytes, 7 + k * 4)
            Next
        ElseIf record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And record.ModelType = ObjectManager.E_GeneralTypes.Trigger Then
            bytes(7) = record.GeneralKind
            bytes(8) = record.GeneralParamA
            bytes(9) = record.GeneralParamB
            BitConverter.GetBytes(record.GeneralParamC).CopyTo(bytes, 10)
            BitConverter.GetBytes(record.GeneralParamD).CopyTo(bytes, 12)
            BitConverter.GetBytes(record.GeneralParamE).CopyTo(bytes, 14)
            bytes(18) = CByte(If(record.GeneralFlagA, 1, 0))
            bytes(19) = CByte(If(record.GeneralFlagB, 1, 0))
            For k As Integer = 0 To 9
                Dim occupant As Integer = 0
                If record.Occupants IsNot Nothing AndAlso ordinal.ContainsKey(record.Occupants(k)) Then occupant = ordinal(record.Occupants(k))
                BitConverter.GetBytes(CShort(occupant)).CopyTo(bytes, 35 + k * 2)
            Next
        End If
        BitConverter.GetBytes(CShort(record.Angle)).CopyTo(bytes, 33)
        Return bytes
    End Function

    Private Sub FromRecord(ByVal data() As Byte)
        Dim record As New ObjectRecord
        record.ModelType = data(0)
        record.ObjectClass = CType(data(1), ObjectManager.E_ObjectClass)
        If data(2) <> 255 Then record.Owner = data(2)
        record.Angle = BitConverter.ToInt16(data, 33)
        ReDim record.Occupants(9)
        If record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And record.ModelType = ObjectManager.E_GeneralTypes.Discovery Then
            record.SpellParamA = BitConverter.ToInt32(data, 7)
            record.SpellParamB = BitConverter.ToInt32(data, 11)
            record.SpellParamC = BitConverter.ToInt32(data, 15)
            record.SpellParamD = BitConverter.ToInt32(data, 19)
            record.SpellParamE = BitConverter.ToInt32(data, 23)
        ElseIf record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And record.ModelType = ObjectManager.E_GeneralTypes.Trigger Then
            record.GeneralKind = data(7)
            record.GeneralParamA = data(8)
            record.GeneralParamB = data(9)
            record.GeneralParamC = BitConverter.ToUInt16(data, 10)
            record.GeneralParamD = BitConverter.ToUInt16(data, 12)
            record.GeneralParamE = BitConverter.ToInt32(data, 14)
            record.GeneralFlagA = data(18) <> 0
            record.GeneralFlagB = data(19) <> 0
            For k As Integer = 0 To 9
                record.Occupants(k) = BitConverter.ToInt16(data, 35 + k * 2)
            Next
        End If
        ObjectManager.SpawnObject(record, BitConverter.ToInt16(data, 3), BitConverter.ToInt16(data, 5))
    End Sub

End Module
