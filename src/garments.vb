Imports System.Reflection

''' <summary>
''' The program's one data set: garments with their worn days, colour regions and measured colours,
''' the owners, and the owners' weather preferences. Shaped as the designer's typed data sets are,
''' with the members the program calls.
''' </summary>
<System.ComponentModel.DesignerCategory("Code")> _
Public Class garments
    Inherits DataSet

    ''' <summary>
    ''' Each table is created once, with the set, and never replaced. GLoadXML's Clear and ReadXml
    ''' refill the same table objects, so a reference taken to a table stays valid across reloads.
    ''' </summary>
    Public ReadOnly Property garment As New garmentDataTable
    Public ReadOnly Property datesWorn As New datesWornDataTable
    Public ReadOnly Property ColorSelectionBox As New ColorSelectionBoxDataTable
    Public ReadOnly Property PrimaryColors As New PrimaryColorsDataTable
    Public ReadOnly Property SecondaryColors As New SecondaryColorsDataTable
    Public ReadOnly Property Owners As New OwnersDataTable
    Public ReadOnly Property T_Categories_Tempature As New T_Categories_TempatureDataTable
    Public ReadOnly Property T_Version As New T_VersionDataTable

    ''' <summary>
    ''' DataSetName becomes the root element name that WriteXml writes. With
    ''' XmlReadMode.IgnoreSchema, ReadXml fills only the tables and columns defined here.
    ''' </summary>
    Public Sub New()
        DataSetName = "garments"
        ' The tables must belong to Tables before the relations below are added, because a
        ' relation joins columns of tables in the same set.
        Tables.AddRange(New DataTable() {garment, datesWorn, ColorSelectionBox, PrimaryColors, SecondaryColors, Owners, T_Categories_Tempature, T_Version})
        ' With createConstraints False there is no unique key on garment id and no foreign key.
        ' Duplicate ids and worn days for an absent garment are accepted, and nothing cascades.
        ' This relation must exist before the LastWorn expression column, which names it, and
        ' datesWornRow.garmentRow looks it up by name.
        Relations.Add("garment_datesWorn", garment.Columns("id"), datesWorn.Columns("Garmentid"), False)
        ' This relation has the same unconstrained form. A box row is tied to its garment by id
        ' text alone.
        Relations.Add("garment_ColorSelectionBox", garment.Columns("id"), ColorSelectionBox.Columns("GarmentId"), False)
        ' The day the garment was last worn; a garment never worn gets a day before any other.
        garment.Columns.Add("LastWorn", GetType(Date), "IsNull(Max(Child(garment_datesWorn).Date), #1/1/1900#)").ColumnMapping = MappingType.Hidden
    End Sub

    ''' <summary>
    ''' A table whose rows are of the typed row class TRow.
    ''' </summary>
    Public MustInherit Class TypedTable(Of TRow As DataRow)
        Inherits DataTable
        Implements IEnumerable

        ''' <summary>
        ''' Each name becomes a String column, added in the order given. Columns added later by a
        ''' subclass follow these, and row values are matched to columns by that order. For example,
        ''' datesWorn is Garmentid, ByWho, then Date, so frmOutfit's Rows.Add(id, owner, Today)
        ''' fills them in turn.
        ''' </summary>
        Protected Sub New(ByVal name As String, ByVal ParamArray textColumns() As String)
            MyBase.New(name)
            For Each column As String In textColumns
                Columns.Add(column)
            Next
        End Sub

        ''' <summary>
        ''' This only casts; an index outside 0 to Count-1 throws just as Rows does. For example,
        ''' garment(0) on an empty table throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As TRow
            Get
                Return CType(Rows(index), TRow)
            End Get
        End Property

        ''' <summary>
        ''' This counts what Rows counts, including rows marked Deleted until AcceptChanges. That is
        ''' why findMaxId tests RowState.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' This yields the DataRow objects of Rows, deleted ones included. A For Each with a typed
        ''' row variable then casts each one to the row class.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' This tells DataTable which row class it builds. It must agree with NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(TRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, including rows from Rows.Add(values),
        ''' NewRow and ReadXml. The NonPublic flag is needed because each row class has a Friend
        ''' constructor taking one DataRowBuilder. Without this override, rows would be plain
        ''' DataRow objects and every cast to TRow would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return CType(Activator.CreateInstance(GetType(TRow), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {builder}, Nothing), TRow)
        End Function

        ''' <summary>
        ''' Values fill columns in order. Columns left over keep their defaults and an
        ''' auto-increment column numbers itself; more values than columns throws.
        ''' </summary>
        Protected Function AddRow(ByVal ParamArray values() As Object) As TRow
            Return CType(Rows.Add(values), TRow)
        End Function
    End Class

    Public Class garmentDataTable
        Inherits TypedTable(Of garmentRow)

        Public Sub New()
            ' The garment row has no typed property for lastWashedDate, so that field is read
            ' through the row's indexer.
            MyBase.New("garment", "id", "owner", "category", "pattern", "brand", "cleanInstructions", "pictureLocation", _
                       "storageLocation", "lastWashedDate", "purchaseLocation", "purchaseDate", "size", "FabricType")
            ' This column is numbered 0, 1, 2 in the order rows are added, reading included.
            ' Hidden mapping keeps it out of the XML that WriteXml produces, so it is renumbered
            ' on each load.
            With Columns.Add("garment_Id", GetType(Integer))
                .AutoIncrement = True
                .ColumnMapping = MappingType.Hidden
            End With
        End Sub

        ''' <summary>
        ''' The 13 values fill the 13 text columns in order. garment_Id is left to number itself,
        ''' and LastWorn is computed. For example, GLoadXML's blank database passes "1" and twelve
        ''' empty strings.
        ''' </summary>
        Public Function AddgarmentRow(ByVal id As String, ByVal owner As String, ByVal category As String, ByVal pattern As String, _
                                      ByVal brand As String, ByVal cleanInstructions As String, ByVal pictureLocation As String, _
                                      ByVal storageLocation As String, ByVal lastWashedDate As String, ByVal purchaseLocation As String, _
                                      ByVal purchaseDate As String, ByVal size As String, ByVal FabricType As String) As garmentRow
            Return AddRow(id, owner, category, pattern, brand, cleanInstructions, pictureLocation, storageLocation, _
                          lastWashedDate, purchaseLocation, purchaseDate, size, FabricType)
        End Function

        ''' <summary>
        ''' The row must come from this table's NewRow. A row already in a table throws.
        ''' </summary>
        Public Sub AddgarmentRow(ByVal row As garmentRow)
            Rows.Add(row)
        End Sub
    End Class

    Public Class garmentRow
        Inherits DataRow

        ''' <summary>
        ''' NewRowFromBuilder calls this through reflection, looking for this single DataRowBuilder
        ''' parameter. Every row class below keeps the same constructor.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' The ids are text, so filters such as "id = '7'" compare strings. Each getter here
        ''' converts with CStr, so a field with no value (DBNull, as when its element is absent from
        ''' the XML) throws instead of giving an empty string.
        ''' </summary>
        Public Property id As String
            Get
                Return CStr(Me("id"))
            End Get
            Set(ByVal value As String)
                Me("id") = value
            End Set
        End Property

        Public Property owner As String
            Get
                Return CStr(Me("owner"))
            End Get
            Set(ByVal value As String)
                Me("owner") = value
            End Set
        End Property

        Public Property category As String
            Get
                Return CStr(Me("category"))
            End Get
            Set(ByVal value As String)
                Me("category") = value
            End Set
        End Property

        Public Property pattern As String
            Get
                Return CStr(Me("pattern"))
            End Get
            Set(ByVal value As String)
                Me("pattern") = value
            End Set
        End Property

        Public Property brand As String
            Get
                Return CStr(Me("brand"))
            End Get
            Set(ByVal value As String)
                Me("brand") = value
            End Set
        End Property

        Public Property cleanInstructions As String
            Get
                Return CStr(Me("cleanInstructions"))
            End Get
            Set(ByVal value As String)
                Me("cleanInstructions") = value
            End Set
        End Property

        Public Property pictureLocation As String
            Get
                Return CStr(Me("pictureLocation"))
            End Get
            Set(ByVal value As String)
                Me("pictureLocation") = value
            End Set
        End Property

        Public Property storageLocation As String
            Get
                Return CStr(Me("storageLocation"))
            End Get
            Set(ByVal value As String)
                Me("storageLocation") = value
            End Set
        End Property

        Public Property purchaseLocation As String
            Get
                Return CStr(Me("purchaseLocation"))
            End Get
            Set(ByVal value As String)
                Me("purchaseLocation") = value
            End Set
        End Property

        Public Property purchaseDate As String
            Get
                Return CStr(Me("purchaseDate"))
            End Get
            Set(ByVal value As String)
                Me("purchaseDate") = value
            End Set
        End Property

        Public Property size As String
            Get
                Return CStr(Me("size"))
            End Get
            Set(ByVal value As String)
                Me("size") = value
            End Set
        End Property

        Public Property FabricType As String
            Get
                Return CStr(Me("FabricType"))
            End Get
            Set(ByVal value As String)
                Me("FabricType") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The Date column is typed, so LastWorn's Max over these rows compares dates, not text.
    ''' </summary>
    Public Class datesWornDataTable
        Inherits TypedTable(Of datesWornRow)

        Public Sub New()
            MyBase.New("datesWorn", "Garmentid", "ByWho")
            Columns.Add("Date", GetType(Date))
        End Sub
    End Class

    Public Class datesWornRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' This is Nothing when no garment has this Garmentid, since the relation enforces nothing.
        ''' </summary>
        Public ReadOnly Property garmentRow As garmentRow
            Get
                Return CType(GetParentRow("garment_datesWorn"), garmentRow)
            End Get
        End Property
    End Class

    Public Class ColorSelectionBoxDataTable
        Inherits TypedTable(Of ColorSelectionBoxRow)

        Public Sub New()
            MyBase.New("ColorSelectionBox")
            ' The four coordinate columns are Integer, unlike the text columns of the other
            ' tables, so box arithmetic needs no conversion.
            For Each column As String In New String() {"Top", "Left", "Heighth", "Width"}
                Columns.Add(column, GetType(Integer))
            Next
            Columns.Add("Type")
            Columns.Add("GarmentId")
        End Sub

        ''' <summary>
        ''' Only the parent's id text is stored. A later change to that garment's id leaves this box
        ''' pointing at the old id. The parentgarmentRow argument must not be Nothing.
        ''' </summary>
        Public Function AddColorSelectionBoxRow(ByVal Top As Integer, ByVal Left As Integer, ByVal Heighth As Integer, ByVal Width As Integer, _
                                                ByVal Type As String, ByVal parentgarmentRow As garmentRow) As ColorSelectionBoxRow
            Return AddRow(Top, Left, Heighth, Width, Type, parentgarmentRow.id)
        End Function

        Public Sub AddColorSelectionBoxRow(ByVal row As ColorSelectionBoxRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes and accepts the removal at once, so the row leaves the table
        ''' immediately and no Deleted row remains for WriteXml.
        ''' </summary>
        Public Sub RemoveColorSelectionBoxRow(ByVal row As ColorSelectionBoxRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' A region of a garment's picture in image pixels: x in Top, y in Left, the width in Heighth
    ''' and the height in Width. Type is "P" (primary), "S" (secondary) or "C" (calibration).
    ''' </summary>
    Public Class ColorSelectionBoxRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Per the summary's mapping, a box of Top 10, Left 20, Heighth 30, Width 40 becomes the
        ''' rectangle x 10, y 20, width 30, height 40 in gEvaluateColors. Over a bitmap 35 pixels
        ''' wide, that rectangle is clipped to width 25. A DBNull coordinate makes CInt throw.
        ''' </summary>
        Public Property Top As Integer
            Get
                Return CInt(Me("Top"))
            End Get
            Set(ByVal value As Integer)
                Me("Top") = value
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return CInt(Me("Left"))
            End Get
            Set(ByVal value As Integer)
                Me("Left") = value
            End Set
        End Property

        Public Property Heighth As Integer
            Get
                Return CInt(Me("Heighth"))
            End Get
            Set(ByVal value As Integer)
                Me("Heighth") = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return CInt(Me("Width"))
            End Get
            Set(ByVal value As Integer)
                Me("Width") = value
            End Set
        End Property

        ''' <summary>
        ''' The name is bracketed because Type is a keyword. gEvaluateColors selects only "P" and
        ''' "S" rows, and sends every non-"P" row it selects to SecondaryColors.
        ''' </summary>
        Public Property [Type] As String
            Get
                Return CStr(Me("Type"))
            End Get
            Set(ByVal value As String)
                Me("Type") = value
            End Set
        End Property

        Public Property GarmentId As String
            Get
                Return CStr(Me("GarmentId"))
            End Get
            Set(ByVal value As String)
                Me("GarmentId") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Color is hex text read back as Val("&amp;H" &amp; Color).
    ''' </summary>
    Public Class PrimaryColorsDataTable
        Inherits TypedTable(Of PrimaryColorsRow)

        ''' <summary>
        ''' gEvaluateColors writes one row per measured box. For an average of pure red, ToArgb with
        ''' full alpha gives the text "FFFF0000".
        ''' </summary>
        Public Sub New()
            MyBase.New("PrimaryColors", "Garmentid", "Color")
        End Sub
    End Class

    Public Class PrimaryColorsRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' There is no setter; rows are written positionally through Rows.Add(garmentId, colour
        ''' text).
        ''' </summary>
        Public ReadOnly Property Color As String
            Get
                Return CStr(Me("Color"))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This has the same two text columns as PrimaryColors and is filled by gEvaluateColors from
    ''' "S" boxes.
    ''' </summary>
    Public Class SecondaryColorsDataTable
        Inherits TypedTable(Of SecondaryColorsRow)

        Public Sub New()
            MyBase.New("SecondaryColors", "Garmentid", "Color")
        End Sub
    End Class

    Public Class SecondaryColorsRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property Color As String
            Get
                Return CStr(Me("Color"))
            End Get
        End Property
    End Class

    Public Class OwnersDataTable
        Inherits TypedTable(Of OwnersRow)

        Public Sub New()
            ' Both columns are text, so Checked holds the letters rather than a Boolean.
            MyBase.New("Owners", "Owner", "Checked")
        End Sub
    End Class

    ''' <summary>
    ''' Checked is "T" for an owner chosen in the owner menu, else "F".
    ''' </summary>
    Public Class OwnersRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property Owner As String
            Get
                Return CStr(Me("Owner"))
            End Get
        End Property

        Public Property Checked As String
            Get
                Return CStr(Me("Checked"))
            End Get
            Set(ByVal value As String)
                Me("Checked") = value
            End Set
        End Property
    End Class

    Public Class T_Categories_TempatureDataTable
        Inherits TypedTable(Of T_Categories_TempatureRow)

        Public Sub New()
            ' HighTempature is text. GetTempaturesFor reads it with Val, so "60" in Location "5"
            ' sets the middle limit to 60, and non-numeric text gives 0. Checked alone is Boolean.
            MyBase.New("T_Categories_Tempature", "Owner", "Location", "HighTempature", "Category")
            Columns.Add("Checked", GetType(Boolean))
        End Sub

        Public Sub AddT_Categories_TempatureRow(ByVal row As T_Categories_TempatureRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveT_Categories_TempatureRow(ByVal row As T_Categories_TempatureRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' One category of one owner's weather slot: Location "1" to "9" (1-3 up to the low limit, 4-6
    ''' up to the middle one, 7-9 above it; 1, 4, 7 top row, 2, 5, 8 middle, 3, 6, 9 bottom), with
    ''' the slot's temperature limit as text.
    ''' </summary>
    Public Class T_Categories_TempatureRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Owner As String
            Get
                Return CStr(Me("Owner"))
            End Get
            Set(ByVal value As String)
                Me("Owner") = value
            End Set
        End Property

        Public Property Location As String
            Get
                Return CStr(Me("Location"))
            End Get
            Set(ByVal value As String)
                Me("Location") = value
            End Set
        End Property

        Public Property HighTempature As String
            Get
                Return CStr(Me("HighTempature"))
            End Get
            Set(ByVal value As String)
                Me("HighTempature") = value
            End Set
        End Property

        Public Property Category As String
            Get
                Return CStr(Me("Category"))
            End Get
            Set(ByVal value As String)
                Me("Category") = value
            End Set
        End Property

        ''' <summary>
        ''' CBool of a missing value (DBNull) throws.
        ''' </summary>
        Public Property Checked As Boolean
            Get
                Return CBool(Me("Checked"))
            End Get
            Set(ByVal value As Boolean)
                Me("Checked") = value
            End Set
        End Property
    End Class

    Public Class T_VersionDataTable
        Inherits TypedTable(Of T_VersionRow)

        Public Sub New()
            ' Both columns are text. AddT_VersionRow fills them in this order.
            MyBase.New("T_Version", "Version", "Comment")
        End Sub

        Public Function AddT_VersionRow(ByVal Version As String, ByVal Comment As String) As T_VersionRow
            Return AddRow(Version, Comment)
        End Function
    End Class

    ''' <summary>
    ''' There are no typed properties; Version and Comment are read through the row's indexer.
    ''' </summary>
    Public Class T_VersionRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
