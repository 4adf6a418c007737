Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Media3D

''' <summary>
''' Container for the nested data classes. It holds no state of its own.
''' </summary>
Public Class myDataClass


#Region "Wells Data"
    ''' <summary>
    ''' Marked &lt;Serializable()&gt; for binary serialization, so every field, including lists and
    ''' DataTables in other classes, must itself be serializable. Deserialization restores fields
    ''' directly and does not run the constructor.
    ''' </summary>
    <Serializable()> _
    Public Class Well_Item

        ''' <summary>
        ''' Filled with a new GUID string by the constructor. The ID setter accepts any string
        ''' afterwards, with no format, Nothing or uniqueness check, so two wells can end up sharing
        ''' an ID if a caller assigns one.
        ''' </summary>
        Private m_ID As String
        Private m_Name As String
        Private m_Description As String
        ''' <summary>
        ''' Unlike the depth properties of GeologicalScheme_Item, PointData_Item and RangeData_Item,
        ''' this depth is returned exactly as stored. A negative value set here reads back negative.
        ''' </summary>
        Private m_Depth As Decimal
        ''' <summary>
        ''' m_X, m_Y and m_Z are stored as Decimal and returned unchanged. No code in this class
        ''' relates them to m_Lat and m_Lon or converts between the two sets.
        ''' </summary>
        Private m_X As Decimal
        Private m_Y As Decimal
        Private m_Z As Decimal
        ''' <summary>
        ''' Lat and Lon take any Decimal. No range check limits them to valid latitudes or
        ''' longitudes.
        ''' </summary>
        Private m_Lat As Decimal
        Private m_Lon As Decimal
        ''' <summary>
        ''' The only field besides m_ID that the constructor sets before the Name check. A well
        ''' rejected for a Nothing Name still carries the selection state the caller passed.
        ''' </summary>
        Private m_IsSelected As Boolean

        ''' <summary>
        ''' Records elsewhere in this file (groups, items, heat maps, sections) refer to a well only
        ''' through a WellID string. Nothing here updates those strings when this ID is changed.
        ''' </summary>
        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts Nothing and "" without complaint. Only the constructor rejects a
        ''' Nothing Name, and it lets "" through.
        ''' </summary>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(ByVal value As String)
                m_Description = value
            End Set
        End Property

        ''' <summary>
        ''' Plain signed storage with no absolute-value step. A depth of -120 set here is read back
        ''' as -120.
        ''' </summary>
        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        Public Property X() As Decimal
            Get
                Return m_X
            End Get
            Set(ByVal value As Decimal)
                m_X = value
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(ByVal value As Decimal)
                m_Y = value
            End Set
        End Property

        Public Property Z() As Decimal
            Get
                Return m_Z
            End Get
            Set(ByVal value As Decimal)
                m_Z = value
            End Set
        End Property

        Public Property Lat() As Decimal
            Get
                Return m_Lat
            End Get
            Set(ByVal value As Decimal)
                m_Lat = value
            End Set
        End Property

        Public Property Lon() As Decimal
            Get
                Return m_Lon
            End Get
            Set(ByVal value As Decimal)
                m_Lon = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written freely. No other well's flag is cleared when one is set, so several
        ''' wells can be selected at once.
        ''' </summary>
        Public Property IsSelected() As Boolean
            Get
                Return m_IsSelected
            End Get
            Set(ByVal value As Boolean)
                m_IsSelected = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "test", 120, 1, 2, 3, 45.5, 19.2, True) gives a fresh GUID,
        ''' IsSelected True, Name "W1", Depth 120, and X, Y, Z of 1, 2, 3 with Lat 45.5 and Lon
        ''' 19.2. Description is stored even when it is Nothing.
        ''' </summary>
        Sub New(ByVal Name As String, ByVal Description As String, ByVal Depth As Decimal, ByVal X As Decimal, ByVal Y As Decimal, ByVal Z As Decimal, ByVal Lat As Decimal, ByVal Lon As Decimal, ByVal IsSelected As Boolean)
            ' ID and IsSelected are assigned before the Name check, so an item rejected for a
            ' Nothing Name still has a GUID and its selection flag.
            m_ID = System.Guid.NewGuid.ToString
            m_IsSelected = IsSelected
            ' A Nothing Name shows an error and leaves the constructor early. The object is still
            ' created, with Name and Description Nothing and all numeric fields zero, and the
            ' caller gets no failure signal.
            If IsNothing(Name) Then
                ' The WPF MessageBox is modal and blocks until the user closes it. Building many
                ' wells from rows with missing names therefore shows one dialog per bad row.
                MessageBox.Show("Well Name was not defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_Name = Name
            End If
            m_Depth = Depth
            m_Description = Description
            m_Lat = Lat
            m_Lon = Lon
            m_X = X
            m_Y = Y
            m_Z = Z
        End Sub

    End Class

#End Region

#Region "Data Geological Scheme"

    ''' <summary>
    ''' Carries its own GUID plus a WellID string of the same kind that GeologicalScheme_Item
    ''' stores. An item's GroupID is a free string, and nothing in this class checks that it names
    ''' an existing group.
    ''' </summary>
    <Serializable()> _
    Public Class GeologicalScheme_Group
        ''' <summary>
        ''' Set once from a new GUID in the constructor. The setter can overwrite it, and items
        ''' whose GroupID held the old value are not updated.
        ''' </summary>
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        Private m_Comment As String


        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal value As String)
                m_Comment = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "Quaternary", Nothing) yields a new GUID, WellID "W1", that Name, and
        ''' a Nothing Comment. Name and Comment are not checked.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String, ByVal Comment As String)
            m_ID = System.Guid.NewGuid.ToString
            ' On a Nothing WellID the message is shown and Name and Comment stay Nothing; the
            ' object still exists with only its GUID.
            If IsNothing(WellID) Then
                ' The same message text is used by GeologicalScheme_Item, so the dialog alone does
                ' not show whether a group or an item was being built.
                MessageBox.Show("Data Error in Geological Scheme - Item", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            m_Name = Name
            m_Comment = Comment
        End Sub

    End Class

    ''' <summary>
    ''' One depth interval of a geological scheme for a well and group, with its text fields and
    ''' fill style. _From and _To are read as magnitudes, and GetScheme wraps a copy in a
    ''' c_SourceData_GeologyHatch.
    ''' </summary>
    <Serializable()> _
    Public Class GeologicalScheme_Item

        Private m_ID As String
        Private m_WellID As String
        Private m_GroupID As String
        ''' <summary>
        ''' Keeps the sign exactly as assigned. Only the _From getter strips it, so serialization
        ''' writes the signed value.
        ''' </summary>
        Private m_From As Decimal
        Private m_To As Decimal
        ''' <summary>
        ''' Optional in the constructor and Nothing when left out. GetScheme passes it on unchanged
        ''' to the copy.
        ''' </summary>
        Private m_GeoID As String
        Private m_Name As String
        Private m_Description As String
        Private m_Comment As String
        ''' <summary>
        ''' Colours are kept as strings produced by Color.ToString. Readers must convert them back
        ''' to a Color.
        ''' </summary>
        Private m_ForegroundColor As String = Colors.Black.ToString
        ''' <summary>
        ''' Background colour string that starts as White in the same Color.ToString form as the
        ''' foreground. Nothing parses or validates either value when it is set.
        ''' </summary>
        Private m_BackgroundColor As String = Colors.White.ToString
        ''' <summary>
        ''' Default hatch for a geological layer is black on white with "B_1.png" and no rotation.
        ''' SchemeSegment uses the same style and colours.
        ''' </summary>
        Private m_HatchStyle As String = "B_1.png"
        ''' <summary>
        ''' Decimal rotation starting at 0.0. No unit conversion or range limit is applied here, so
        ''' values such as 450 or -90 are kept as given.
        ''' </summary>
        Private m_HatchRotation As Decimal = 0.0
        ''' <summary>
        ''' Defaults to Nothing, while SchemeSegment.HatchFile defaults to "". VB's = operator
        ''' treats the two as equal, but IsNothing does not, so checks must pick one form
        ''' deliberately.
        ''' </summary>
        Private m_HatchFile As String = Nothing

        ''' <summary>
        ''' New items get a GUID in the constructor. GetScheme never copies this value, so a scheme
        ''' copy always has a different ID from its source.
        ''' </summary>
        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        ''' <summary>
        ''' Free string naming a group. The constructor only checks it against Nothing, not against
        ''' any list of groups.
        ''' </summary>
        Public Property GroupID() As String
            Get
                Return m_GroupID
            End Get
            Set(ByVal value As String)
                m_GroupID = value
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps the sign as given, but the getter always returns the magnitude. For
        ''' example, set -12.5 and read back 12.5. Code that reads this property never sees a
        ''' negative depth.
        ''' </summary>
        Public Property _From() As Decimal
            Get
                ' Decimal negation is exact, so no rounding occurs. The Decimal range is
                ' symmetric, so even Decimal.MinValue negates without overflow.
                If m_From < 0 Then
                    Return m_From * -1
                Else
                    Return m_From
                End If
            End Get
            Set(ByVal value As Decimal)
                ' Writing back a value obtained from the getter loses the sign. Set -12.5, read
                ' 12.5, assign that, and the field now holds 12.5.
                m_From = value
            End Set
        End Property

        ''' <summary>
        ''' Same as _From: the sign is stored, but reads return the absolute value, so -40 reads as
        ''' 40.
        ''' </summary>
        Public Property _To() As Decimal
            Get
                ' Same sign handling as _From. Reading -40 gives 40, while reading 40 also gives
                ' 40, so the sign cannot be told apart through this property.
                If m_To < 0 Then
                    Return m_To * -1
                Else
                    Return m_To
                End If
            End Get
            Set(ByVal value As Decimal)
                ' Stored as given, with no check against _From. An item whose _To reads smaller
                ' than its _From is accepted.
                m_To = value
            End Set
        End Property

        ''' <summary>
        ''' Not generated. It is whatever string the constructor or setter received, Nothing
        ''' included.
        ''' </summary>
        Public Property GeoID() As String
            Get
                Return m_GeoID
            End Get
            Set(ByVal value As String)
                m_GeoID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(ByVal value As String)
                m_Description = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal value As String)
                m_Comment = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "G1", -5, 10) stores -5 and 10, so _From reads 5 and _To reads 10.
        ''' GeoID, Name, Description and Comment are Nothing, and the colour and hatch fields keep
        ''' their declared defaults.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal GroupID As String, ByVal _From As Decimal, ByVal _To As Decimal, Optional ByVal GeoID As String = Nothing, Optional ByVal Name As String = Nothing, Optional ByVal Description As String = Nothing, Optional ByVal Comment As String = Nothing)
            m_ID = System.Guid.NewGuid.ToString
            ' A Nothing WellID stops construction here. GroupID, depths and text fields stay
            ' unset, but the colour and hatch field defaults still apply.
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error in Geological Scheme - Item", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If

            ' Checked after WellID, so a Nothing GroupID leaves an item with WellID set and
            ' everything from _From onward unset.
            If IsNothing(GroupID) Then
                MessageBox.Show("Data Error in Geological Scheme - Item", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_GroupID = GroupID
            End If

            ' Depths are assigned only after both ID checks pass. A rejected item therefore has
            ' zero depths as well as Nothing text fields.
            m_From = _From
            m_To = _To
            m_GeoID = GeoID
            m_Name = Name
            m_Description = Description
            m_Comment = Comment

        End Sub

        ''' <summary>
        ''' Any string is accepted. Code that turns it back into a Color gets an exception or a
        ''' wrong colour if a value is not in a form the colour converter can parse.
        ''' </summary>
        Public Property ForegroundColor() As String
            Get
                Return m_ForegroundColor
            End Get
            Set(ByVal value As String)
                m_ForegroundColor = value
            End Set
        End Property

        Public Property BackgroundColor() As String
            Get
                Return m_BackgroundColor
            End Get
            Set(ByVal value As String)
                m_BackgroundColor = value
            End Set
        End Property

        ''' <summary>
        ''' A file-name string such as the default "B_1.png". The setter does not check that the
        ''' file or resource exists.
        ''' </summary>
        Public Property HatchStyle() As String
            Get
                Return m_HatchStyle
            End Get
            Set(ByVal value As String)
                m_HatchStyle = value
            End Set
        End Property

        ''' <summary>
        ''' Stored verbatim. Both the Technical classes and SchemeSegment carry a rotation of the
        ''' same Decimal type, and GetScheme copies this value across.
        ''' </summary>
        Public Property HatchRotation() As Decimal
            Get
                Return m_HatchRotation
            End Get
            Set(ByVal value As Decimal)
                m_HatchRotation = value
            End Set
        End Property

        Public Property HatchFile() As String
            Get
                Return m_HatchFile
            End Get
            Set(ByVal value As String)
                m_HatchFile = value
            End Set
        End Property

        ''' <summary>
        ''' A read-only property that builds a new object on every access. Two reads return two
        ''' distinct c_SourceData_GeologyHatch instances, each holding its own item with its own
        ''' GUID.
        ''' </summary>
        Public ReadOnly Property GetScheme() As c_SourceData_GeologyHatch
            Get
                ' The wrapper is created empty, and only its Geology member is filled below. Other
                ' members of c_SourceData_GeologyHatch keep whatever its own constructor gives
                ' them.
                Dim myScheme As New c_SourceData_GeologyHatch
                ' Builds a fresh item through the constructor, so the copy gets a new GUID and
                ' never shares ID with this item. _From and _To pass through their getters, so a
                ' stored -12.5 becomes 12.5 in the copy. A Nothing WellID or GroupID here raises
                ' the constructor's message box and leaves the copy only partly filled.
                myScheme.Geology = New GeologicalScheme_Item(WellID, GroupID, _From, _To, GeoID, Name, Description, Comment)
                ' The constructor takes no fill settings, so colours and hatch values must be
                ' copied after construction. Without these lines the copy keeps the field
                ' defaults.
                myScheme.Geology.ForegroundColor = ForegroundColor
                myScheme.Geology.BackgroundColor = BackgroundColor
                myScheme.Geology.HatchFile = HatchFile
                myScheme.Geology.HatchRotation = HatchRotation
                myScheme.Geology.HatchStyle = HatchStyle
                ' The caller receives an independent copy. Changing colours or hatch on the
                ' returned Geology does not affect this item.
                Return myScheme
            End Get
        End Property
    End Class

#End Region

#Region "Wells Points"

    ''' <summary>
    ''' Header record for a set of point values. It holds only its GUID, its WellID and a Name,
    ''' while the values themselves live in PointData_Item objects that repeat the WellID and carry
    ''' this ID as GroupID.
    ''' </summary>
    <Serializable()> _
    Public Class PointData_Group
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String


        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "Temperature") gives a new GUID, WellID "W1" and that Name. With a
        ''' Nothing WellID, the Name stays Nothing as well.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                ' The text is specific to point groups. The same failure in RangeData_Group,
                ' OtherData_Group and TechnicalData_Group shows a shared range message instead.
                MessageBox.Show("Data Error Point Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' A single depth and value belonging to a well and a point group. The checks run in order
    ''' WellID, then GroupID, and each failure leaves every later field at its default.
    ''' </summary>
    <Serializable()> _
    Public Class PointData_Item

        Private m_ID As String
        Private m_WellID As String
        Private m_GroupID As String
        ''' <summary>
        ''' Holds the signed depth as given. The Depth getter returns its magnitude.
        ''' </summary>
        Private m_Depth As Decimal
        ''' <summary>
        ''' Returned exactly as stored, sign included. Only the depth is made positive.
        ''' </summary>
        Private m_Value As Decimal

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property GroupID() As String
            Get
                Return m_GroupID
            End Get
            Set(ByVal value As String)
                m_GroupID = value
            End Set
        End Property

        ''' <summary>
        ''' Reads return the absolute depth, so -3.2 is stored and 3.2 comes back. Depths in
        ''' HeatMapItem, ImageData, LabelData and the technical classes get no such treatment.
        ''' </summary>
        Public Property Depth() As Decimal
            Get
                If m_Depth < 0 Then
                    Return m_Depth * -1
                Else
                    Return m_Depth
                End If
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        Public Property Value() As Decimal
            Get
                Return m_Value
            End Get
            Set(ByVal value As Decimal)
                m_Value = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "G1", -3.2, 7) stores -3.2 and 7. Depth then reads 3.2 and Value
        ''' reads 7, and a fresh GUID becomes ID.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal GroupID As String, ByVal Depth As Decimal, ByVal Value As Decimal)
            m_ID = System.Guid.NewGuid.ToString
            ' On a Nothing WellID the item keeps only its GUID, with zero Depth and Value.
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error in Points Data Set Item.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If

            ' On a Nothing GroupID, WellID is already set but Depth and Value stay zero.
            If IsNothing(GroupID) Then
                MessageBox.Show("Data Error in Points Data Set Item.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_GroupID = GroupID
            End If
            ' Reached only when both IDs are non-Nothing. Empty strings pass both checks, since
            ' IsNothing("") is False.
            m_Depth = Depth
            m_Value = Value
        End Sub

    End Class

    ''' <summary>
    ''' Values and myDataTable are separate DataTables, both Nothing until assigned. Nothing here
    ''' keeps them in step.
    ''' </summary>
    <Serializable()> _
    Public Class PointSumData

        ''' <summary>
        ''' Fresh GUID set by the constructor before the WellID check, as in the other group
        ''' classes.
        ''' </summary>
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        ''' <summary>
        ''' Plain column name string. Nothing checks that it exists in Values or in myDataTable.
        ''' </summary>
        Private m_DepthColumn As String
        ''' <summary>
        ''' Nothing until a caller assigns a table. The getter returns the same DataTable instance,
        ''' so edits through it change the stored table.
        ''' </summary>
        Private m_Values As DataTable
        ''' <summary>
        ''' Exposed as myDataTable and independent of m_Values. Assigning one table does not touch
        ''' the other.
        ''' </summary>
        Private m_DataTable As DataTable

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property DepthColumn() As String
            Get
                Return m_DepthColumn
            End Get
            Set(ByVal value As String)
                m_DepthColumn = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored reference without copying, and the setter keeps the caller's
        ''' instance.
        ''' </summary>
        Public Property Values() As DataTable
            Get
                Return m_Values
            End Get
            Set(ByVal value As DataTable)
                m_Values = value
            End Set
        End Property

        ''' <summary>
        ''' Same reference semantics as Values. Assigning Nothing is accepted.
        ''' </summary>
        Public Property myDataTable() As DataTable
            Get
                Return m_DataTable
            End Get
            Set(ByVal value As DataTable)
                m_DataTable = value
            End Set
        End Property

        ''' <summary>
        ''' After construction DepthColumn, Values and myDataTable are all Nothing, so callers must
        ''' assign them before use.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error Point Sum Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If

            m_Name = Name
        End Sub

    End Class

#End Region

#Region "Wells Ranges"

    ''' <summary>
    ''' Header record for a set of depth ranges, mirroring PointData_Group: a GUID, a WellID and a
    ''' Name.
    ''' </summary>
    <Serializable()> _
    Public Class RangeData_Group
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String


        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "Porosity") gives a new GUID, WellID "W1" and that Name. The Name is
        ''' not checked for Nothing or duplicates.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error Range Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' One value over an interval between two depths, linked to a well and a range group. Both
    ''' depths are read as magnitudes.
    ''' </summary>
    <Serializable()> _
    Public Class RangeData_Item

        Private m_ID As String
        Private m_WellID As String
        Private m_GroupID As String
        ''' <summary>
        ''' Signed storage for both ends. The getters strip the sign, while the fields and
        ''' serialization keep it.
        ''' </summary>
        Private m_Depth1 As Decimal
        Private m_Depth2 As Decimal
        ''' <summary>
        ''' Returned as stored, with no absolute-value treatment.
        ''' </summary>
        Private m_Value As Decimal

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property GroupID() As String
            Get
                Return m_GroupID
            End Get
            Set(ByVal value As String)
                m_GroupID = value
            End Set
        End Property

        ''' <summary>
        ''' Absolute value on read, signed value kept in the field. Depth1 and Depth2 are not
        ''' ordered, so Depth1 may be deeper than Depth2.
        ''' </summary>
        Public Property Depth1() As Decimal
            Get
                ' Example: a stored -10 reads as 10, and a stored 0 reads as 0. Negation applies
                ' only to values below zero.
                If m_Depth1 < 0 Then
                    Return m_Depth1 * -1
                Else
                    Return m_Depth1
                End If
            End Get
            Set(ByVal value As Decimal)
                m_Depth1 = value
            End Set
        End Property

        ''' <summary>
        ''' Absolute value on read, as with Depth1.
        ''' </summary>
        Public Property Depth2() As Decimal
            Get
                If m_Depth2 < 0 Then
                    Return m_Depth2 * -1
                Else
                    Return m_Depth2
                End If
            End Get
            Set(ByVal value As Decimal)
                m_Depth2 = value
            End Set
        End Property


        Public Property Value() As Decimal
            Get
                Return m_Value
            End Get
            Set(ByVal value As Decimal)
                m_Value = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "G1", -10, -4, 2.5) stores -10 and -4. Depth1 then reads 10 and
        ''' Depth2 reads 4, so the first depth is the deeper one here.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal GroupID As String, ByVal Depth1 As Decimal, ByVal Depth2 As Decimal, ByVal Value As Decimal)
            m_ID = System.Guid.NewGuid.ToString
            ' On a Nothing WellID the item keeps only its GUID and zero values.
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error in Range Data Set Item.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If

            ' On a Nothing GroupID, WellID is kept, but both depths and Value stay zero.
            If IsNothing(GroupID) Then
                MessageBox.Show("Data Error in Range Data Set Item.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_GroupID = GroupID
            End If
            ' Depths are kept in the order given, without swapping. Code that needs a top and a
            ' bottom must compare them itself.
            m_Depth1 = Depth1
            m_Depth2 = Depth2
            m_Value = Value
        End Sub

    End Class

    ''' <summary>
    ''' Same layout as PointSumData with a second column name. Both tables are Nothing until
    ''' assigned.
    ''' </summary>
    <Serializable()> _
    Public Class RangeSumData

        ''' <summary>
        ''' GUID set by the constructor. The setter allows any replacement.
        ''' </summary>
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        Private m_DepthColumn As String
        ''' <summary>
        ''' Second column name alongside DepthColumn. Like the first, it is not checked against
        ''' either table.
        ''' </summary>
        Private m_DepthColumn2 As String
        Private m_Values As DataTable
        Private m_DataTable As DataTable

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property DepthColumn() As String
            Get
                Return m_DepthColumn
            End Get
            Set(ByVal value As String)
                m_DepthColumn = value
            End Set
        End Property

        Public Property DepthColumn2() As String
            Get
                Return m_DepthColumn2
            End Get
            Set(ByVal value As String)
                m_DepthColumn2 = value
            End Set
        End Property

        Public Property Values() As DataTable
            Get
                Return m_Values
            End Get
            Set(ByVal value As DataTable)
                m_Values = value
            End Set
        End Property

        Public Property myDataTable() As DataTable
            Get
                Return m_DataTable
            End Get
            Set(ByVal value As DataTable)
                m_DataTable = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "Sum") leaves both depth column names and both tables Nothing. Only
        ''' ID, WellID and Name are set.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error Range Sum Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If

            m_Name = Name
        End Sub

    End Class

#End Region

#Region "Heat Map"

    ''' <summary>
    ''' A heat map for one well. It holds a list of HeatMapItem samples, value, depth and Y bounds,
    ''' an image string, two DateTime bounds and a colour palette, and the constructor seeds the
    ''' palette with two colours.
    ''' </summary>
    <Serializable()> _
    Public Class HeatMapData


        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        ''' <summary>
        ''' Starts as an empty list so items can be added at once. The setter accepts Nothing, after
        ''' which callers must check before use.
        ''' </summary>
        Private m_CoreData As List(Of HeatMapItem) = New List(Of HeatMapItem)
        ''' <summary>
        ''' Stored values only, not recomputed from CoreData. Adding or removing items leaves
        ''' ValueMin and ValueMax unchanged until a caller sets them.
        ''' </summary>
        Private m_ValueMin As Decimal
        Private m_ValueMax As Decimal
        ''' <summary>
        ''' Like the value bounds, DepthMin and DepthMax start at 0 and are not derived from the
        ''' items.
        ''' </summary>
        Private m_DepthMin As Decimal
        Private m_DepthMax As Decimal
        ''' <summary>
        ''' Start at 0 and are set only by callers. Nothing here checks that YMin is below YMax.
        ''' </summary>
        Private m_YMin As Decimal
        Private m_YMax As Decimal
        ''' <summary>
        ''' A string that starts as Nothing. The class never fills it itself.
        ''' </summary>
        Private m_HeatMapImage As String
        ''' <summary>
        ''' Flag starting at False. Nothing in this class reads it or changes it.
        ''' </summary>
        Private m_Img_Y_IsMoved As Boolean = False
        ''' <summary>
        ''' Img_Y0 and Img_Y1 hold DateTime.MinValue until assigned.
        ''' </summary>
        Private m_Img_Y0 As DateTime
        Private m_Img_Y1 As DateTime

        ''' <summary>
        ''' Created empty with the object. The constructor adds the two default entries, in
        ''' blue-then-red order, only after a valid WellID.
        ''' </summary>
        Private m_ColorList As List(Of String) = New List(Of String)


        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the live list, so adding items through it changes this heat map
        ''' directly.
        ''' </summary>
        Public Property CoreData() As List(Of HeatMapItem)
            Get
                Return m_CoreData
            End Get
            Set(ByVal value As List(Of HeatMapItem))
                m_CoreData = value
            End Set
        End Property

        ''' <summary>
        ''' A plain stored value with no check against ValueMax.
        ''' </summary>
        Public Property ValueMin() As Decimal
            Get
                Return m_ValueMin
            End Get
            Set(ByVal value As Decimal)
                m_ValueMin = value
            End Set
        End Property

        Public Property ValueMax() As Decimal
            Get
                Return m_ValueMax
            End Get
            Set(ByVal value As Decimal)
                m_ValueMax = value
            End Set
        End Property

        Public Property DepthMin() As Decimal
            Get
                Return m_DepthMin
            End Get
            Set(ByVal value As Decimal)
                m_DepthMin = value
            End Set
        End Property

        Public Property DepthMax() As Decimal
            Get
                Return m_DepthMax
            End Get
            Set(ByVal value As Decimal)
                m_DepthMax = value
            End Set
        End Property

        Public Property YMin() As Decimal
            Get
                Return m_YMin
            End Get
            Set(ByVal value As Decimal)
                m_YMin = value
            End Set
        End Property

        Public Property YMax() As Decimal
            Get
                Return m_YMax
            End Get
            Set(ByVal value As Decimal)
                m_YMax = value
            End Set
        End Property

        Public Property HeatMapImage() As String
            Get
                Return m_HeatMapImage
            End Get
            Set(ByVal value As String)
                m_HeatMapImage = value
            End Set
        End Property

        ''' <summary>
        ''' Set only by callers. No setter in this class changes it on its own.
        ''' </summary>
        Public Property Img_Y_IsMoved() As Boolean
            Get
                Return m_Img_Y_IsMoved
            End Get
            Set(ByVal value As Boolean)
                m_Img_Y_IsMoved = value
            End Set
        End Property

        Public Property Img_Y0() As DateTime
            Get
                Return m_Img_Y0
            End Get
            Set(ByVal value As DateTime)
                m_Img_Y0 = value
            End Set
        End Property
        
        Public Property Img_Y1() As DateTime
            Get
                Return m_Img_Y1
            End Get
            Set(ByVal value As DateTime)
                m_Img_Y1 = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the caller's list by reference. Later changes to that list show up
        ''' here, and the two default colours are lost once it is replaced.
        ''' </summary>
        Public Property ColorList() As List(Of String)
            Get
                Return m_ColorList
            End Get
            Set(ByVal value As List(Of String))
                m_ColorList = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New("W1", "Temp map") gives a new GUID, WellID "W1", that Name, an empty
        ''' CoreData and a ColorList of two entries. Bounds stay 0, and Img_Y0 and Img_Y1 stay
        ''' DateTime.MinValue.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error Heat Map Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            m_Name = Name
            ' Every new heat map starts with a two-entry palette. The palette is added after the
            ' WellID check, so a rejected heat map has an empty ColorList.
            m_ColorList.Add(Colors.Blue.ToString)
            m_ColorList.Add(Colors.Red.ToString)
        End Sub

    End Class

    ''' <summary>
    ''' A single sample with a depth, a Y value and a data value, all Decimal. It has no ID and no
    ''' link back to its heat map.
    ''' </summary>
    <Serializable()> _
    Public Class HeatMapItem

        ''' <summary>
        ''' Stored as given. Unlike PointData_Item, no absolute value is taken on read.
        ''' </summary>
        Private m_Depth As Decimal
        Private m_Y As Decimal
        Private m_Value As Decimal

        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(ByVal value As Decimal)
                m_Y = value
            End Set
        End Property

        Public Property Value() As Decimal
            Get
                Return m_Value
            End Get
            Set(ByVal value As Decimal)
                m_Value = value
            End Set
        End Property

        ''' <summary>
        ''' Assigns all three fields directly, with no checks and no message box.
        ''' </summary>
        Sub New(ByVal Depth As Decimal, ByVal Y As Decimal, ByVal Value As Decimal)
            m_Depth = Depth
            m_Y = Y
            m_Value = Value
        End Sub

    End Class

#End Region

#Region "Other Data"

    ''' <summary>
    ''' Group record for the other data kinds. Besides its GUID, WellID and Name it holds an icon
    ''' URI chosen from a type name.
    ''' </summary>
    <Serializable()> _
    Public Class OtherData_Group
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        ''' <summary>
        ''' Nothing until the Image setter matches one of its four names, and afterwards always one
        ''' of the four pack URIs.
        ''' </summary>
        Private m_Image As String

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored URI. Reading Image and assigning the result back changes
        ''' nothing, because a URI matches none of the type names.
        ''' </summary>
        Public Property Image() As String
            Get
                Return m_Image
            End Get
            Set(ByVal value As String)
                ' Maps a type name to a pack URI for the panel icon. Only "Tectonic",
                ' "TimeSeries", "Image" and "Text" are recognised. Any other value leaves m_Image
                ' unchanged, which is Nothing on a new group. Reading Image back returns the URI,
                ' not the type name.
                If value = "Tectonic" Then
                    ' The = operator here is case-sensitive under Option Compare Binary, so
                    ' "tectonic" matches nothing. A Nothing value is compared as "" and also
                    ' matches nothing.
                    m_Image = "/WellPlotter;component/Images/DataPanel/Tectonic_16.png"
                ElseIf value = "TimeSeries" Then
                    m_Image = "/WellPlotter;component/Images/DataPanel/TimeSeries_16.png"
                ElseIf value = "Image" Then
                    m_Image = "/WellPlotter;component/Images/DataPanel/Image_16.png"
                ElseIf value = "Text" Then
                    m_Image = "/WellPlotter;component/Images/DataPanel/Text_16.png"

                End If
            End Set
        End Property

        ''' <summary>
        ''' Typ is a type name translated by the Image setter. The error text shown on a Nothing
        ''' WellID is the same as in RangeData_Group.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String, ByVal Typ As String)
            ' Example: New("W1", "Faults", "Tectonic") stores WellID and Name and sets Image to
            ' the tectonic icon URI. With Typ "Other", Image stays Nothing.
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                MessageBox.Show("Data Error Range Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            ' Set before the Image call, so Name is in place even when Typ matches no known type.
            m_Name = Name
            ' Routed through the Image setter so the type name is translated into the icon URI.
            ' Assigning m_Image directly would store the raw type name.
            Me.Image = Typ
        End Sub

    End Class

#Region "Tectonic"

    ''' <summary>
    ''' One tectonic reading for a well. Its angle is kept only within 0 to 360 and its magnitude
    ''' only within 0 to 90, and anything outside is reported and stored as 0.
    ''' </summary>
    <Serializable()> _
    Public Class TectonicData

        ''' <summary>
        ''' Taken from the caller, unlike the group classes, which generate a GUID. Several readings
        ''' may share one ItemID.
        ''' </summary>
        Private m_ItemID As String
        Private m_WellID As String
        ''' <summary>
        ''' Holds a value between 0 and 360 after construction. The Angle setter can later store
        ''' anything.
        ''' </summary>
        Private m_Angle As Decimal
        ''' <summary>
        ''' Between 0 and 90 after construction. The Magnitude setter has no limits.
        ''' </summary>
        Private m_Magnitude As Decimal
        ''' <summary>
        ''' Stored signed as given, and the getter returns it unchanged.
        ''' </summary>
        Private m_Depth As Decimal

        Public Property ItemID() As String
            Get
                Return m_ItemID
            End Get
            Set(ByVal value As String)
                m_ItemID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        ''' <summary>
        ''' Bypasses the constructor's range rule, so assigning 400 here is kept.
        ''' </summary>
        Public Property Angle() As Decimal
            Get
                Return m_Angle
            End Get
            Set(ByVal value As Decimal)
                m_Angle = value
            End Set
        End Property

        Public Property Magnitude() As Decimal
            Get
                Return m_Magnitude
            End Get
            Set(ByVal value As Decimal)
                m_Magnitude = value
            End Set
        End Property

        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        ''' <summary>
        ''' ItemID and WellID are taken from the caller as given. No GUID is generated and no
        ''' Nothing check is made, unlike the group classes.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal ItemID As String, ByVal Ang As Decimal, ByVal Mag As Decimal, ByVal Depth As Decimal)
            m_ItemID = ItemID
            m_WellID = WellID
            ' Only angles from 0 to 360 inclusive are kept. Anything else shows an error and
            ' stores 0, so one bad row produces a message per item. The Angle setter itself does
            ' no range check.
            If Ang >= 0 And Ang <= 360 Then
                ' Bounds are inclusive: 0 and 360 are kept, while 360.5 or -0.1 are rejected. And
                ' evaluates both comparisons, which only costs one extra comparison.
                m_Angle = Ang
            Else
                MessageBox.Show("Error in Angle column.", "Tectonic Data", MessageBoxButton.OK, MessageBoxImage.Error)
                ' A rejected angle becomes 0, which looks the same as a real reading of 0 once
                ' stored.
                m_Angle = 0
            End If
            ' Only magnitudes from 0 to 90 inclusive are kept. Out-of-range values show an error
            ' and store 0; the Magnitude setter does no check.
            If Mag >= 0 And Mag <= 90 Then
                ' Example: 90 is kept, while 90.01 and -1 are rejected and stored as 0 after the
                ' dialog.
                m_Magnitude = Mag
            Else
                MessageBox.Show("Error in Magnitude column.", "Tectonic Data", MessageBoxButton.OK, MessageBoxImage.Error)
                m_Magnitude = 0
            End If
            ' No check or sign change. The depth is assigned even when both the angle and the
            ' magnitude were rejected.
            m_Depth = Depth
        End Sub

    End Class

    ''' <summary>
    ''' A pair of depths with no ID, well link or validation.
    ''' </summary>
    <Serializable()> _
    Public Class TectonicLayersSet

        Private m_DepthFrom As Decimal
        Private m_DepthTo As Decimal

        ''' <summary>
        ''' Returned as stored, sign included, with no ordering against DepthTo.
        ''' </summary>
        Public Property DepthFrom() As Decimal
            Get
                Return m_DepthFrom
            End Get
            Set(ByVal value As Decimal)
                m_DepthFrom = value
            End Set
        End Property

        Public Property DepthTo() As Decimal
            Get
                Return m_DepthTo
            End Get
            Set(ByVal value As Decimal)
                m_DepthTo = value
            End Set
        End Property

        ''' <summary>
        ''' Depths are stored as given, neither ordered nor made positive.
        ''' </summary>
        Sub New(ByVal DepthFrom As Decimal, ByVal DepthTo As Decimal)
            ' Example: New(30, 10) keeps DepthFrom 30 and DepthTo 10 exactly as given.
            m_DepthFrom = DepthFrom
            m_DepthTo = DepthTo
        End Sub

    End Class

#End Region

#Region "Image"

    ''' <summary>
    ''' An image placed along a well between two depths, with a further DepthIn value and WPF layout
    ''' settings. The constructor fixes the layout at no stretch and centred alignment.
    ''' </summary>
    <Serializable()> _
    Public Class ImageData

        Private m_ItemID As String
        Private m_WellID As String
        Private m_FileName As String
        ''' <summary>
        ''' Stored as given, with no absolute-value step and no ordering against DepthTo.
        ''' </summary>
        Private m_DepthFrom As Decimal
        Private m_DepthTo As Decimal
        ''' <summary>
        ''' A third depth, separate from DepthFrom and DepthTo. It is not checked to lie between
        ''' them.
        ''' </summary>
        Private m_DepthIn As Decimal
        ''' <summary>
        ''' The only constructor replaces these three initializers, so a constructed ImageData never
        ''' shows Fill or Stretch unless a caller sets them later.
        ''' </summary>
        Private m_Stretch As Stretch = Stretch.Fill
        Private m_HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Stretch
        Private m_VerticalAlignment As VerticalAlignment = VerticalAlignment.Stretch

        Public Property ItemID() As String
            Get
                Return m_ItemID
            End Get
            Set(ByVal value As String)
                m_ItemID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return m_FileName
            End Get
            Set(ByVal value As String)
                m_FileName = value
            End Set
        End Property

        Public Property DepthFrom() As Decimal
            Get
                Return m_DepthFrom
            End Get
            Set(ByVal value As Decimal)
                m_DepthFrom = value
            End Set
        End Property

        Public Property DepthTo() As Decimal
            Get
                Return m_DepthTo
            End Get
            Set(ByVal value As Decimal)
                m_DepthTo = value
            End Set
        End Property

        Public Property DepthIn() As Decimal
            Get
                Return m_DepthIn
            End Get
            Set(ByVal value As Decimal)
                m_DepthIn = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as the WPF Stretch enum. The setter accepts any value of it.
        ''' </summary>
        Public Property Stretch() As Stretch
            Get
                Return m_Stretch
            End Get
            Set(ByVal value As Stretch)
                m_Stretch = value
            End Set
        End Property

        Public Property HorizontalAlignment() As HorizontalAlignment
            Get
                Return m_HorizontalAlignment
            End Get
            Set(ByVal value As HorizontalAlignment)
                m_HorizontalAlignment = value
            End Set
        End Property

        Public Property VerticalAlignment() As VerticalAlignment
            Get
                Return m_VerticalAlignment
            End Get
            Set(ByVal value As VerticalAlignment)
                m_VerticalAlignment = value
            End Set
        End Property

        ''' <summary>
        ''' ItemID is supplied by the caller, and FileName is stored as given without any check that
        ''' the file exists.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal ItemID As String, ByVal FileName As String, ByVal DepthFrom As Decimal, ByVal DepthTo As Decimal, ByVal DepthIn As Decimal)
            ' Depths are assigned in the order From, In, To. The order has no effect because each
            ' field is independent.
            m_ItemID = ItemID
            m_WellID = WellID
            ' The path string is kept exactly. Relative paths are not resolved here.
            m_FileName = FileName
            m_DepthFrom = DepthFrom
            m_DepthIn = DepthIn
            m_DepthTo = DepthTo
            ' Constructed images start unscaled and centred, replacing the Fill and Stretch values
            ' from the field declarations.
            m_Stretch = Stretch.None
            m_HorizontalAlignment = HorizontalAlignment.Center
            m_VerticalAlignment = VerticalAlignment.Center
        End Sub

    End Class

    ''' <summary>
    ''' A text label placed along a well, with an optional file name and the same three depths as
    ''' ImageData, but no layout settings.
    ''' </summary>
    <Serializable()> _
    Public Class LabelData

        Private m_ItemID As String
        Private m_WellID As String
        ''' <summary>
        ''' Any string, Nothing included. ToString is not overridden, so the label does not appear
        ''' when the object itself is converted to text.
        ''' </summary>
        Private m_Label As String
        ''' <summary>
        ''' Stored as given. Nothing ties it to Label or checks that the file exists.
        ''' </summary>
        Private m_FileName As String
        Private m_DepthFrom As Decimal
        Private m_DepthTo As Decimal
        Private m_DepthIn As Decimal


        Public Property ItemID() As String
            Get
                Return m_ItemID
            End Get
            Set(ByVal value As String)
                m_ItemID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Label() As String
            Get
                Return m_Label
            End Get
            Set(ByVal value As String)
                m_Label = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return m_FileName
            End Get
            Set(ByVal value As String)
                m_FileName = value
            End Set
        End Property

        Public Property DepthFrom() As Decimal
            Get
                Return m_DepthFrom
            End Get
            Set(ByVal value As Decimal)
                m_DepthFrom = value
            End Set
        End Property

        Public Property DepthTo() As Decimal
            Get
                Return m_DepthTo
            End Get
            Set(ByVal value As Decimal)
                m_DepthTo = value
            End Set
        End Property

        Public Property DepthIn() As Decimal
            Get
                Return m_DepthIn
            End Get
            Set(ByVal value As Decimal)
                m_DepthIn = value
            End Set
        End Property

        ''' <summary>
        ''' No checks are made. ItemID, WellID, Label and FileName are stored as given, Nothing
        ''' included.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal ItemID As String, ByVal Label As String, ByVal FileName As String, ByVal DepthFrom As Decimal, ByVal DepthTo As Decimal, ByVal DepthIn As Decimal)
            ' Example: New("W1", "L1", "Fault zone", Nothing, 10, 20, 15) stores every argument as
            ' passed and leaves FileName Nothing.
            m_ItemID = ItemID
            m_WellID = WellID
            m_FileName = FileName
            m_Label = Label
            m_DepthFrom = DepthFrom
            m_DepthIn = DepthIn
            m_DepthTo = DepthTo
        End Sub

    End Class

#End Region

#Region "Time Series"

    ''' <summary>
    ''' Attaches a DataTable of time-series values to a well at one depth. It has no column rules
    ''' and no checks on its inputs.
    ''' </summary>
    <Serializable()> _
    Public Class TimeSeriesData

        Private m_ItemID As String
        Private m_WellID As String
        ''' <summary>
        ''' Nothing unless a table is passed or assigned. Its columns and row count are not
        ''' inspected here.
        ''' </summary>
        Private m_TimeSeries As DataTable
        ''' <summary>
        ''' Stored as given, with the sign kept.
        ''' </summary>
        Private m_DepthIn As Decimal


        Public Property ItemID() As String
            Get
                Return m_ItemID
            End Get
            Set(ByVal value As String)
                m_ItemID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the live table, so row edits through it change the stored series.
        ''' </summary>
        Public Property TimeSeries() As DataTable
            Get
                Return m_TimeSeries
            End Get
            Set(ByVal value As DataTable)
                m_TimeSeries = value
            End Set
        End Property

        Public Property DepthIn() As Decimal
            Get
                Return m_DepthIn
            End Get
            Set(ByVal value As Decimal)
                m_DepthIn = value
            End Set
        End Property


        ''' <summary>
        ''' The DataTable is kept by reference, so edits made by the caller after construction show
        ''' up here.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal ItemID As String, ByVal TimeSeries As DataTable, ByVal DepthIn As Decimal)
            m_ItemID = ItemID
            m_WellID = WellID
            m_TimeSeries = TimeSeries
            m_DepthIn = DepthIn
        End Sub

    End Class

#End Region

#End Region

#Region "Technical"

    ''' <summary>
    ''' Technical record for one well. It has a GUID, WellID, Name and Depth, plus four lists for
    ''' well diameters, casing diameters, piezometers and water levels.
    ''' </summary>
    <Serializable()> _
    Public Class TechnicalData_Group
        Private m_ID As String
        Private m_WellID As String
        Private m_Name As String
        ''' <summary>
        ''' Not set by the constructor, so it stays 0 until a caller assigns it.
        ''' </summary>
        Private m_Depth As Decimal
        ''' <summary>
        ''' These lists are created with the object, so they are empty rather than Nothing after
        ''' construction. They are public fields, not properties.
        ''' </summary>
        Public WellDiameter_List As New List(Of Technical_WellDiameter)
        ''' <summary>
        ''' Casing entries have the same layout as well diameter entries but live in their own list.
        ''' </summary>
        Public CasingDiameter_List As New List(Of Technical_CasingDiameter)
        ''' <summary>
        ''' Each entry holds four independent depths. The list order is whatever callers add.
        ''' </summary>
        Public Piezometer_List As New List(Of Technical_Piezometer)
        ''' <summary>
        ''' Entries pair a depth with an image string. The field name is used as it stands by
        ''' callers.
        ''' </summary>
        Public GroudWaterLevels As New List(Of Technical_WaterLevels)

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        ''' <summary>
        ''' On a Nothing WellID, Name stays Nothing, but the four lists are already created by their
        ''' declarations.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal Name As String)
            ' Example: New("W1", "Completion") gives a new GUID, WellID "W1", that Name, Depth 0
            ' and four empty lists.
            m_ID = System.Guid.NewGuid.ToString
            If IsNothing(WellID) Then
                ' The range-set text is shared with RangeData_Group and OtherData_Group, so the
                ' dialog does not show which record type failed.
                MessageBox.Show("Data Error Range Data Set.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            Else
                m_WellID = WellID
            End If
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' A depth interval with a diameter and its own fill style. GetFill hands the fill to code that
    ''' expects a geological hatch.
    ''' </summary>
    <Serializable()> _
    Public Class Technical_WellDiameter

        ''' <summary>
        ''' Stored as given. No sign stripping or ordering is applied to either depth.
        ''' </summary>
        Private m_DepthFrom As Decimal
        Private m_DepthTo As Decimal
        ''' <summary>
        ''' Any Decimal is kept, zero and negative values included.
        ''' </summary>
        Private m_Diameter As Decimal
        ''' <summary>
        ''' Gray foreground in Color.ToString form, used together with the white background and the
        ''' "A_1.png" style.
        ''' </summary>
        Private m_ForegroundColor As String = Colors.Gray.ToString
        Private m_BackgroundColor As String = Colors.White.ToString
        ''' <summary>
        ''' Well and casing diameters default to "A_1.png" in gray on white, which sets them apart
        ''' from the geological default.
        ''' </summary>
        Private m_HatchStyle As String = "A_1.png"
        Private m_HatchRotation As Decimal = 0.0
        Private m_HatchFile As String = Nothing


        Public Property DepthFrom() As Decimal
            Get
                Return m_DepthFrom
            End Get
            Set(ByVal value As Decimal)
                m_DepthFrom = value
            End Set
        End Property

        Public Property DepthTo() As Decimal
            Get
                Return m_DepthTo
            End Get
            Set(ByVal value As Decimal)
                m_DepthTo = value
            End Set
        End Property

        Public Property Diameter() As Decimal
            Get
                Return m_Diameter
            End Get
            Set(ByVal value As Decimal)
                m_Diameter = value
            End Set
        End Property

        ''' <summary>
        ''' Depths and diameter are stored as given with no range check. The fill settings keep
        ''' their field defaults until set.
        ''' </summary>
        Sub New(ByVal DepthFrom As Decimal, ByVal DepthTo As Decimal, ByVal Diameter As Decimal)
            ' Example: New(0, 25, 0.3) stores 0, 25 and 0.3. The fill stays gray on white with
            ' "A_1.png" and rotation 0.
            m_DepthFrom = DepthFrom
            m_DepthTo = DepthTo
            m_Diameter = Diameter
        End Sub

        ''' <summary>
        ''' Free string with no colour parsing, as in GeologicalScheme_Item.
        ''' </summary>
        Public Property ForegroundColor() As String
            Get
                Return m_ForegroundColor
            End Get
            Set(ByVal value As String)
                m_ForegroundColor = value
            End Set
        End Property

        Public Property BackgroundColor() As String
            Get
                Return m_BackgroundColor
            End Get
            Set(ByVal value As String)
                m_BackgroundColor = value
            End Set
        End Property

        Public Property HatchStyle() As String
            Get
                Return m_HatchStyle
            End Get
            Set(ByVal value As String)
                m_HatchStyle = value
            End Set
        End Property

        Public Property HatchRotation() As Decimal
            Get
                Return m_HatchRotation
            End Get
            Set(ByVal value As Decimal)
                m_HatchRotation = value
            End Set
        End Property

        Public Property HatchFile() As String
            Get
                Return m_HatchFile
            End Get
            Set(ByVal value As String)
                m_HatchFile = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new wrapper on every read, so each access creates a GeologicalScheme_Item with
        ''' its own GUID. Changes made to it do not flow back to this diameter.
        ''' </summary>
        Public ReadOnly Property GetFill() As c_SourceData_GeologyHatch
            Get
                Dim myScheme As New c_SourceData_GeologyHatch
                ' The constructor rejects a Nothing WellID or GroupID with a message box, so
                ' non-Nothing values are passed to get past both checks. Only the fill settings
                ' copied below carry information from this object, and the depths are zero.
                myScheme.Geology = New GeologicalScheme_Item("LLL", "LLL", 0, 0, Nothing, Nothing, Nothing, Nothing)
                ' These five assignments are the whole link between this object and the returned
                ' fill. Dropping one leaves that setting at GeologicalScheme_Item's default.
                myScheme.Geology.ForegroundColor = ForegroundColor
                myScheme.Geology.BackgroundColor = BackgroundColor
                myScheme.Geology.HatchFile = HatchFile
                myScheme.Geology.HatchRotation = HatchRotation
                myScheme.Geology.HatchStyle = HatchStyle
                ' The depths and diameter of this object are not carried into the result.
                Return myScheme
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Same layout and default fill as Technical_WellDiameter, with a separate type so the two
    ''' kinds stay in separate lists.
    ''' </summary>
    <Serializable()> _
    Public Class Technical_CasingDiameter

        Private m_DepthFrom As Decimal
        Private m_DepthTo As Decimal
        Private m_Diameter As Decimal
        Private m_ForegroundColor As String = Colors.Gray.ToString
        Private m_BackgroundColor As String = Colors.White.ToString
        ''' <summary>
        ''' Same "A_1.png" default as the well diameter, not the geological "B_1.png".
        ''' </summary>
        Private m_HatchStyle As String = "A_1.png"
        Private m_HatchRotation As Decimal = 0.0
        Private m_HatchFile As String = Nothing

        Public Property DepthFrom() As Decimal
            Get
                Return m_DepthFrom
            End Get
            Set(ByVal value As Decimal)
                m_DepthFrom = value
            End Set
        End Property

        Public Property DepthTo() As Decimal
            Get
                Return m_DepthTo
            End Get
            Set(ByVal value As Decimal)
                m_DepthTo = value
            End Set
        End Property

        Public Property Diameter() As Decimal
            Get
                Return m_Diameter
            End Get
            Set(ByVal value As Decimal)
                m_Diameter = value
            End Set
        End Property

        ''' <summary>
        ''' Assigns only depths and diameter, with no checks. The fill fields keep their initial
        ''' values.
        ''' </summary>
        Sub New(ByVal DepthFrom As Decimal, ByVal DepthTo As Decimal, ByVal Diameter As Decimal)
            m_DepthFrom = DepthFrom
            m_DepthTo = DepthTo
            m_Diameter = Diameter
        End Sub

        Public Property ForegroundColor() As String
            Get
                Return m_ForegroundColor
            End Get
            Set(ByVal value As String)
                m_ForegroundColor = value
            End Set
        End Property

        Public Property BackgroundColor() As String
            Get
                Return m_BackgroundColor
            End Get
            Set(ByVal value As String)
                m_BackgroundColor = value
            End Set
        End Property

        Public Property HatchStyle() As String
            Get
                Return m_HatchStyle
            End Get
            Set(ByVal value As String)
                m_HatchStyle = value
            End Set
        End Property

        Public Property HatchRotation() As Decimal
            Get
                Return m_HatchRotation
            End Get
            Set(ByVal value As Decimal)
                m_HatchRotation = value
            End Set
        End Property

        Public Property HatchFile() As String
            Get
                Return m_HatchFile
            End Get
            Set(ByVal value As String)
                m_HatchFile = value
            End Set
        End Property

        ''' <summary>
        ''' Each read creates a new wrapper and item. Fill settings are copied one way only, from
        ''' this object into the copy.
        ''' </summary>
        Public ReadOnly Property GetFill() As c_SourceData_GeologyHatch
            Get
                Dim myScheme As New c_SourceData_GeologyHatch
                ' Same as Technical_WellDiameter.GetFill. The non-Nothing IDs keep the constructor
                ' from showing its error, and only the fill settings are taken from this object.
                myScheme.Geology = New GeologicalScheme_Item("lll", "lll", 0, 0, Nothing, Nothing, Nothing, Nothing)
                ' The copied fields mirror GetScheme's post-construction copy in
                ' GeologicalScheme_Item.
                myScheme.Geology.ForegroundColor = ForegroundColor
                myScheme.Geology.BackgroundColor = BackgroundColor
                myScheme.Geology.HatchFile = HatchFile
                myScheme.Geology.HatchRotation = HatchRotation
                myScheme.Geology.HatchStyle = HatchStyle
                ' The returned item has zero depths and Nothing text fields. Only the fill values
                ' come from this casing.
                Return myScheme
            End Get
        End Property


    End Class

    ''' <summary>
    ''' A piezometer entry with a depth, a filter interval and a water level, all stored as given.
    ''' </summary>
    <Serializable()> _
    Public Class Technical_Piezometer

        ''' <summary>
        ''' Returned unchanged, sign included.
        ''' </summary>
        Private m_Depth As Decimal
        Private m_FilterFrom As Decimal
        Private m_FilterTo As Decimal
        ''' <summary>
        ''' Not checked against Depth or the filter interval.
        ''' </summary>
        Private m_WaterLevel As Decimal

        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        Public Property FilterFrom() As Decimal
            Get
                Return m_FilterFrom
            End Get
            Set(ByVal value As Decimal)
                m_FilterFrom = value
            End Set
        End Property

        Public Property FilterTo() As Decimal
            Get
                Return m_FilterTo
            End Get
            Set(ByVal value As Decimal)
                m_FilterTo = value
            End Set
        End Property

        Public Property WaterLevel() As Decimal
            Get
                Return m_WaterLevel
            End Get
            Set(ByVal value As Decimal)
                m_WaterLevel = value
            End Set
        End Property

        ''' <summary>
        ''' All four depths are stored as given, with no check that FilterFrom lies above FilterTo.
        ''' </summary>
        Sub New(ByVal Depth As Decimal, ByVal FilterFrom As Decimal, ByVal FilterTo As Decimal, ByVal WaterLevel As Decimal)
            ' Example: New(40, 30, 35, 12) stores all four values exactly. Giving FilterFrom 35
            ' and FilterTo 30 is accepted equally.
            m_Depth = Depth
            m_FilterFrom = FilterFrom
            m_FilterTo = FilterTo
            m_WaterLevel = WaterLevel
        End Sub

    End Class

    ''' <summary>
    ''' A depth paired with an image string, both stored as given.
    ''' </summary>
    <Serializable()> _
    Public Class Technical_WaterLevels

        Private m_Depth As Decimal
        ''' <summary>
        ''' Free string, not translated to a URI the way OtherData_Group.Image is.
        ''' </summary>
        Private m_Image As String

        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(ByVal value As Decimal)
                m_Depth = value
            End Set
        End Property

        Public Property Image() As String
            Get
                Return m_Image
            End Get
            Set(ByVal value As String)
                m_Image = value
            End Set
        End Property

        ''' <summary>
        ''' No checks. A Nothing Image is kept.
        ''' </summary>
        Sub New(ByVal Depth As Decimal, ByVal Image As String)
            m_Depth = Depth
            m_Image = Image
        End Sub

    End Class

#End Region

#Region "MyData"

#Region "MyPoints"

    ''' <summary>
    ''' Pair of Decimal values, assigned directly by the constructor and returned unchanged.
    ''' </summary>
    <Serializable()> _
    Public Class LineSeriesPoints

        Private m_X As Decimal
        Private m_Y As Decimal

        Public Property X() As Decimal
            Get
                Return m_X
            End Get
            Set(ByVal value As Decimal)
                m_X = value
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(ByVal value As Decimal)
                m_Y = value
            End Set
        End Property

        ''' <summary>
        ''' No validation or conversion is applied to either argument.
        ''' </summary>
        Sub New(ByVal X As Decimal, ByVal Y As Decimal)
            m_X = X
            m_Y = Y
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a DateTime with a Decimal. The DateTime is stored as given, including its Kind.
    ''' </summary>
    <Serializable()> _
    Public Class TimeSeriesPoints

        ''' <summary>
        ''' Holds DateTime.MinValue only if a caller passes it. The constructor always assigns a
        ''' value.
        ''' </summary>
        Private m_X As DateTime
        Private m_Y As Decimal

        Public Property X() As DateTime
            Get
                Return m_X
            End Get
            Set(ByVal value As DateTime)
                m_X = value
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(ByVal value As Decimal)
                m_Y = value
            End Set
        End Property

        ''' <summary>
        ''' Both values are stored directly, with no ordering relative to other points.
        ''' </summary>
        Sub New(ByVal X As DateTime, ByVal Y As Decimal)
            m_X = X
            m_Y = Y
        End Sub
    End Class

    ''' <summary>
    ''' Four Decimal values, set together by the constructor and independently by the setters.
    ''' </summary>
    <Serializable()> _
    Public Class AreaSeriesPoints

        Private m_X As Decimal
        Private m_Y As Decimal
        ''' <summary>
        ''' Stored independently of m_X. Nothing ties the second pair to the first.
        ''' </summary>
        Private m_X2 As Decimal
        Private m_Y2 As Decimal

        Public Property X() As Decimal
            Get
                Return m_X
            End Get
            Set(ByVal value As Decimal)
                m_X = value
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(ByVal value As Decimal)
                m_Y = value
            End Set
        End Property

        Public Property X2() As Decimal
            Get
                Return m_X2
            End Get
            Set(ByVal value As Decimal)
                m_X2 = value
            End Set
        End Property

        Public Property Y2() As Decimal
            Get
                Return m_Y2
            End Get
            Set(ByVal value As Decimal)
                m_Y2 = value
            End Set
        End Property

        ''' <summary>
        ''' Example: New(1, 2, 3, 4) stores them in the same order, with no reordering or checks.
        ''' </summary>
        Sub New(ByVal X As Decimal, ByVal Y As Decimal, ByVal X2 As Decimal, ByVal Y2 As Decimal)
            m_X = X
            m_Y = Y
            m_X2 = X2
            m_Y2 = Y2
        End Sub
    End Class

#End Region

#Region "Series Colors"

    ''' <summary>
    ''' Supplies a Color for an integer index. Indices 0 to 14 give fixed values, and any other
    ''' index gives a repeatable generated colour.
    ''' </summary>
    <Serializable()> _
    Public Class SeriesColors

        ''' <summary>
        ''' A public array of fifteen Color slots, indices 0 to 14, each all zero channels until
        ''' assigned. The indexer below builds its result without reading this array.
        ''' </summary>
        Public m_Color(14) As Color
        ''' <summary>
        ''' Declared Default, so an instance can be indexed directly, as in colors(3). Every call
        ''' builds the colour anew instead of caching it.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal ID As Integer) As Color
            Get
                ' Starts as a zero Color and is always filled by one of the branches below before
                ' it is returned.
                Dim myColor As Color
                ' IDs 0 to 14 map to a fixed list of ARGB strings, so the first fifteen series
                ' always get the same colours.
                Select Case ID
                    Case 0
                        ' ColorConverter.ConvertFromString returns Object, which is converted to
                        ' Color implicitly on assignment here.
                        myColor = ColorConverter.ConvertFromString("#FF4E94F1")
                    Case 1
                        myColor = ColorConverter.ConvertFromString("#FFFCB94E")
                    Case 2
                        myColor = ColorConverter.ConvertFromString("#FFE0400A")
                    Case 3
                        myColor = ColorConverter.ConvertFromString("#FF00608F")
                    Case 4
                        myColor = ColorConverter.ConvertFromString("#FF828282")
                    Case 5
                        myColor = ColorConverter.ConvertFromString("#FF143665")
                    Case 6
                        myColor = ColorConverter.ConvertFromString("#FFFFE48A")
                    Case 7
                        myColor = ColorConverter.ConvertFromString("#FF129CDD")
                    Case 8
                        myColor = ColorConverter.ConvertFromString("#FFC86746")
                    Case 9
                        myColor = ColorConverter.ConvertFromString("#FF0058DA")
                    Case 10
                        myColor = ColorConverter.ConvertFromString("#FFF2D085")
                    Case 11
                        myColor = ColorConverter.ConvertFromString("#FF506381")
                    Case 12
                        myColor = ColorConverter.ConvertFromString("#FFF1B9A8")
                    Case 13
                        myColor = ColorConverter.ConvertFromString("#FFE0830A")
                    Case 14
                        myColor = ColorConverter.ConvertFromString("#FF819AC2")
                    ' Example: ID 15 and ID -1 both fall here, each seeding its own Random.
                    ' Calling with 15 twice returns the same colour both times.
                    Case Else
                        ' Any other ID, negative ones included, gets a colour from a Random seeded
                        ' with that ID. The same ID therefore gives the same colour on every call,
                        ' while neighbouring IDs give unrelated colours.
                        Dim myRandom As New Random(ID)
                        ' Set explicitly because a new Color starts with alpha 0, which would make
                        ' the colour fully transparent.
                        myColor.A = 255
                        ' Random.Next(255) returns 0 to 254, so a generated channel never reaches
                        ' 255. Alpha is always fully opaque.
                        myColor.R = myRandom.Next(255)
                        ' The channels are drawn in R, G, B order from one generator. Changing
                        ' that order changes the colour produced for every generated ID.
                        myColor.G = myRandom.Next(255)
                        myColor.B = myRandom.Next(255)
                End Select
                    ' Returns a Color value, so callers get an independent copy each time.
                    Return myColor
            End Get
        End Property

    End Class

#End Region

    ''' <summary>
    ''' A pair of ID and display name strings. ToString is overridden to return the name.
    ''' </summary>
    <Serializable()> _
    Public Class KeyValueString

        Private m_ID As String
        Private m_Name As String

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Both values are stored as given. A Nothing Name makes ToString return Nothing.
        ''' </summary>
        Sub New(ByVal ID As String, ByVal Name As String)
            m_ID = ID
            m_Name = Name
        End Sub

        ' Lists and combos without a DisplayMemberPath show the name.
        Public Overrides Function ToString() As String
            Return m_Name
        End Function

    End Class

#Region "GeoSection"

    ''' <summary>
    ''' A section between two wells, named by their IDs. Well names and geology groups are resolved
    ''' on demand from My.Application lists, and it owns a list of SchemeSegment shapes and an image
    ''' string.
    ''' </summary>
    <Serializable()> _
    Public Class GeoSection

        Private m_ID As String
        Private m_Name As String
        Private m_FromWellID As String
        Private m_ToWellID As String
        ''' <summary>
        ''' Nothing after construction. While it stays Nothing or "", the property getter falls back
        ''' to a lookup.
        ''' </summary>
        Private m_FromWellGeologyGroup As String
        Private m_ToWellGeologyGroup As String
        ''' <summary>
        ''' Created empty with each section. It is a public field, so callers may replace or clear
        ''' it directly.
        ''' </summary>
        Public SectionSegments As New List(Of SchemeSegment)
        ''' <summary>
        ''' Stored string with no default, not derived from the segments.
        ''' </summary>
        Private m_HeatMapImage As String

        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property FromWellID() As String
            Get
                Return m_FromWellID
            End Get
            Set(ByVal value As String)
                m_FromWellID = value
            End Set
        End Property

        Public Property ToWellID() As String
            Get
                Return m_ToWellID
            End Get
            Set(ByVal value As String)
                m_ToWellID = value
            End Set
        End Property

        ''' <summary>
        ''' Linear scan of My.Application.WellsList on every read. It returns the Name of the first
        ''' well whose ID equals FromWellID, and "" when no well matches.
        ''' </summary>
        Public ReadOnly Property FromWellName() As String
            Get
                Dim myName As String = ""
                ' With an empty WellsList the loop body never runs and "" is returned. Exit For
                ' keeps the first match when IDs repeat.
                For i As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(i).ID = FromWellID Then
                        myName = My.Application.WellsList(i).Name
                        Exit For
                    End If
                Next
                Return myName.ToString
            End Get
        End Property

        ''' <summary>
        ''' Same scan as FromWellName, keyed on ToWellID. It returns "" when the well is not in the
        ''' list.
        ''' </summary>
        Public ReadOnly Property ToWellName() As String
            Get
                Dim myName As String = ""
                For i As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(i).ID = ToWellID Then
                        myName = My.Application.WellsList(i).Name
                        Exit For
                    End If
                Next
                Return myName.ToString
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored group ID when one is set. An unset or empty value falls back to the
        ''' first group in My.Application.GeologicalSchemes_List whose WellID equals FromWellID, so
        ''' list order decides the group when a well has several. The fallback is worked out on
        ''' every read and never stored. With no match, the getter ends without a Return and yields
        ''' Nothing.
        ''' </summary>
        Public Property FromWellGeologyGroup() As String
            Get
                ' VB's <> treats Nothing as "", so both an unset and an empty field take the
                ' lookup branch.
                If m_FromWellGeologyGroup <> "" Then
                    Return m_FromWellGeologyGroup
                Else
                    ' Example: FromWellID "A" with groups G1 for well "B", G2 for "A" and G3 for
                    ' "A" in that order gives G2's ID.
                    For i As Integer = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List(i).WellID = FromWellID Then
                            Return My.Application.GeologicalSchemes_List(i).ID
                        End If
                    Next
                End If
            End Get
            Set(ByVal value As String)
                ' Assigning "" or Nothing brings back the lookup on the next read.
                m_FromWellGeologyGroup = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as FromWellGeologyGroup, but keyed on ToWellID: the stored value if set,
        ''' otherwise the first matching group's ID, otherwise Nothing.
        ''' </summary>
        Public Property ToWellGeologyGroup() As String
            Get
                If m_ToWellGeologyGroup <> "" Then
                    Return m_ToWellGeologyGroup
                Else
                    For i As Integer = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List(i).WellID = ToWellID Then
                            Return My.Application.GeologicalSchemes_List(i).ID
                        End If
                    Next
                End If
            End Get
            Set(ByVal value As String)
                m_ToWellGeologyGroup = value
            End Set
        End Property

        Public Property HeatMapImage() As String
            Get
                Return m_HeatMapImage
            End Get
            Set(ByVal value As String)
                m_HeatMapImage = value
            End Set
        End Property

        ''' <summary>
        ''' A new section gets a fresh GUID. FromWell and ToWell are expected to be Well_Item IDs,
        ''' which is what the name and group lookups compare against.
        ''' </summary>
        Sub New(ByVal Name As String, ByVal FromWell As String, ByVal ToWell As String)
            ' Example: New("S1", "A", "B") gets a new GUID, and both group fields start Nothing.
            ' Reading FromWellGeologyGroup then returns the first group found for well "A".
            m_ID = System.Guid.NewGuid.ToString
            m_Name = Name
            m_FromWellID = FromWell
            m_ToWellID = ToWell
        End Sub


    End Class

    ''' <summary>
    ''' One drawn segment of a section. It holds top and bottom point lists, geology text, and a
    ''' hatch style whose defaults match GeologicalScheme_Item.
    ''' </summary>
    <Serializable()> _
    Public Class SchemeSegment


        ''' <summary>
        ''' TopPoints and BottomPoints start empty. Nothing here requires the two lists to have the
        ''' same count.
        ''' </summary>
        Public TopPoints As New List(Of Point)
        Public BottomPoints As New List(Of Point)
        ''' <summary>
        ''' No ID of its own is generated. GeoID, GeoName and GeoDescription start Nothing until
        ''' assigned.
        ''' </summary>
        Private m_GeoID As String
        Private m_GeoName As String
        Private m_GeoDescription As String
        ''' <summary>
        ''' Public fields with the same defaults as GeologicalScheme_Item's hatch, so a segment
        ''' drawn without explicit settings matches an unstyled layer.
        ''' </summary>
        Public HatchImage As String = "B_1.png"
        ''' <summary>
        ''' Defaults to "", while GeologicalScheme_Item.HatchFile defaults to Nothing.
        ''' </summary>
        Public HatchFile As String = ""
        Public HatchForeground As String = Colors.Black.ToString
        Public HatchBackground As String = Colors.White.ToString
        ''' <summary>
        ''' Decimal, like the rotation in the scheme item, so the values can be copied across
        ''' directly.
        ''' </summary>
        Public HatchRotation As Decimal = 0.0

        Public Property GeoID() As String
            Get
                Return m_GeoID
            End Get
            Set(ByVal value As String)
                m_GeoID = value
            End Set
        End Property

        Public Property GeoName() As String
            Get
                Return m_GeoName
            End Get
            Set(ByVal value As String)
                m_GeoName = value
            End Set
        End Property

        Public Property GeoDescription() As String
            Get
                Return m_GeoDescription
            End Get
            Set(ByVal value As String)
                m_GeoDescription = value
            End Set
        End Property

    End Class

#End Region


    ''' <summary>
    ''' Holds only IDs and names. WellName and DataItemName are copies taken at construction and are
    ''' not updated if the well or item is renamed.
    ''' </summary>
    Public Class Well2DSet

        ''' <summary>
        ''' A plain string stored at construction. It is not checked against any well list.
        ''' </summary>
        Private m_WellID As String
        Private m_WellName As String
        ''' <summary>
        ''' Free string describing the kind of data item. Nothing here restricts its values.
        ''' </summary>
        Private m_DataType As String
        Private m_DataItemID As String
        Private m_DataItemName As String
        ''' <summary>
        ''' Entries start hidden, unlike the GIS layers, which start visible.
        ''' </summary>
        Private m_IsVisible As Boolean = False

        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(ByVal value As String)
                m_WellID = value
            End Set
        End Property

        Public Property WellName() As String
            Get
                Return m_WellName
            End Get
            Set(ByVal value As String)
                m_WellName = value
            End Set
        End Property

        Public Property DataType() As String
            Get
                Return m_DataType
            End Get
            Set(ByVal value As String)
                m_DataType = value
            End Set
        End Property

        Public Property DataItemID() As String
            Get
                Return m_DataItemID
            End Get
            Set(ByVal value As String)
                m_DataItemID = value
            End Set
        End Property

        Public Property DataItemName() As String
            Get
                Return m_DataItemName
            End Get
            Set(ByVal value As String)
                m_DataItemName = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property


        ''' <summary>
        ''' Example: New("W1", "Well 1", "Points", "P1", "Temp") stores the five strings exactly,
        ''' and IsVisible stays False.
        ''' </summary>
        Sub New(ByVal WellID As String, ByVal WellName As String, ByVal DataType As String, ByVal DataItemID As String, ByVal DataItemName As String)
            m_DataItemID = DataItemID
            m_DataItemName = DataItemName
            m_WellName = WellName
            m_DataType = DataType
            m_WellID = WellID
        End Sub

    End Class

#Region "3D Elements"

    ''' <summary>
    ''' Not marked &lt;Serializable()&gt;, so binary serialization of an object graph that includes
    ''' it fails. The same holds for the other GIS classes, My3DPoints, My3DPolygon and Well2DSet.
    ''' </summary>
    Public Class GIS_3DPoint

        ''' <summary>
        ''' Layer name set only by the constructor or the setter. Nothing is allowed.
        ''' </summary>
        Private m_Name As String
        ''' <summary>
        ''' New point, line and polygon layers start visible, and points start at size 5.
        ''' </summary>
        Private m_IsVisible As Boolean = True
        Private m_PointSize As Decimal = 5
        ''' <summary>
        ''' Public list created empty. Callers fill it or replace it directly.
        ''' </summary>
        Public Points As New List(Of Point3D)
        ''' <summary>
        ''' An empty list of colour strings. Nothing here checks its length against the point count.
        ''' </summary>
        Public ColorPalete As New List(Of String)

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        Public Property PointSize() As Decimal
            Get
                Return m_PointSize
            End Get
            Set(ByVal value As Decimal)
                m_PointSize = value
            End Set
        End Property

        ''' <summary>
        ''' Only the name is set. Visibility and size keep their defaults of True and 5.
        ''' </summary>
        Sub New(ByVal Name As String)
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' A named set of 3D polylines, each a My3DPoints, with visibility, line width and a colour
    ''' list.
    ''' </summary>
    Public Class GIS_3DLines

        Private m_Name As String
        Private m_IsVisible As Boolean = True
        ''' <summary>
        ''' Starts at 1.0, with no lower or upper limit enforced by the setter.
        ''' </summary>
        Private m_LineWidth As Decimal = 1.0
        ''' <summary>
        ''' Each entry wraps its own list of Point3D values. The layer list itself starts empty.
        ''' </summary>
        Public Lines As New List(Of My3DPoints)
        Public ColorPalete As New List(Of String)

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        Public Property LineWidth() As Decimal
            Get
                Return m_LineWidth
            End Get
            Set(ByVal value As Decimal)
                m_LineWidth = value
            End Set
        End Property

        ''' <summary>
        ''' Assigns the name only. Lines and ColorPalete start empty.
        ''' </summary>
        Sub New(ByVal Name As String)
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' Wraps one list of Point3D values as a single line for GIS_3DLines.
    ''' </summary>
    Public Class My3DPoints
        ''' <summary>
        ''' The list created here is replaced by the constructor's argument, so it matters only if
        ''' the field is read before the constructor body runs.
        ''' </summary>
        Public m_3DPt As New List(Of Point3D)
        Sub New(ByVal Points As List(Of Point3D))
            ' The caller's list is kept by reference, replacing the one created in the
            ' declaration, so later changes to that list show up here.
            m_3DPt = Points
        End Sub

    End Class

    ''' <summary>
    ''' A named set of extruded polygons sharing one colour string, which defaults to SteelBlue.
    ''' </summary>
    Public Class GIS_3DPolygons

        Private m_Name As String
        Private m_IsVisible As Boolean = True
        Private m_Color As String = Media.Colors.SteelBlue.ToString
        ''' <summary>
        ''' List of My3DPolygon entries, each with its own Base and Height.
        ''' </summary>
        Public Points As New List(Of My3DPolygon)

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        Public Property Color() As String
            Get
                Return m_Color
            End Get
            Set(ByVal value As String)
                m_Color = value
            End Set
        End Property

        Sub New(ByVal Name As String)
            m_Name = Name
        End Sub

    End Class

    ''' <summary>
    ''' Point list for one polygon, plus an extrusion base and height.
    ''' </summary>
    Public Class My3DPolygon
        Public m_3DPt As New List(Of Point3D)
        ''' <summary>
        ''' Default extrusion starts at 0 with a height of 20 for every polygon unless changed.
        ''' </summary>
        Public Base As Decimal = 0
        Public Height As Decimal = 20
        Sub New(ByVal Points As List(Of Point3D))
            ' The given list is stored by reference, not copied. Base and Height keep their
            ' declared defaults until set.
            m_3DPt = Points
        End Sub

    End Class

    ''' <summary>
    ''' A named grid layer. It has three public two-dimensional Decimal arrays, bounds, corner,
    ''' spacing and dimensions, plus display settings kept in properties.
    ''' </summary>
    Public Class GIS_3DGrid

        Private m_Name As String
        Private m_IsVisible As Boolean = True
        Public ColorPalete As New List(Of String)
        ''' <summary>
        ''' The three grid arrays are Nothing until assigned. Nothing here ties their size to Row
        ''' and Col.
        ''' </summary>
        Public myGrid(,) As Decimal
        Public myGridX(,) As Decimal
        Public myGridY(,) As Decimal
        ''' <summary>
        ''' Public field that starts at 0. Nothing here compares grid cells against it.
        ''' </summary>
        Public Nodata As Decimal
        ''' <summary>
        ''' Min and Max are set by callers, not computed from myGrid.
        ''' </summary>
        Public Min As Decimal
        Public Max As Decimal
        Public cX As Decimal  'x coordinate of grid corner
        Public cY As Decimal  'y coordinate of grid corner
        Public dX As Decimal  'cell spacing in X direction
        Public dY As Decimal  'cell spacing in Y direction
        ''' <summary>
        ''' Row and Col start at 0 and are independent of the arrays' actual bounds.
        ''' </summary>
        Public Row As Integer
        Public Col As Integer
        ''' <summary>
        ''' New grids use the "Onecolor" view mode. Fringes are off, with a count of 10 ready if
        ''' they are switched on.
        ''' </summary>
        Private m_ViewMode As String = "Onecolor"
        Private m_Image As String
        ''' <summary>
        ''' Starts fully opaque at 1.0. The setter does not clamp values outside 0 to 1.
        ''' </summary>
        Private m_ImageOpacity As Decimal = 1.0
        Private m_UseFringes As Boolean = False
        Private m_FringesCount As Integer = 10
        ''' <summary>
        ''' A Property with no access modifier is Public by default in a VB class. The same holds
        ''' for Image, ImageOpacity, UseFringes and FringesCount.
        ''' </summary>
        Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        Property Image() As String
            Get
                Return m_Image
            End Get
            Set(ByVal value As String)
                m_Image = value
            End Set
        End Property

        Property ImageOpacity() As Decimal
            Get
                Return m_ImageOpacity
            End Get
            Set(ByVal value As Decimal)
                m_ImageOpacity = value
            End Set
        End Property

        Property UseFringes() As Boolean
            Get
                Return m_UseFringes
            End Get
            Set(ByVal value As Boolean)
                m_UseFringes = value
            End Set
        End Property

        Property FringesCount() As Integer
            Get
                Return m_FringesCount
            End Get
            Set(ByVal value As Integer)
                m_FringesCount = value
            End Set
        End Property

        Public Property ViewMode() As String
            Get
                Return m_ViewMode
            End Get
            Set(ByVal value As String)
                m_ViewMode = value
            End Set
        End Property

        ''' <summary>
        ''' Only the name is assigned. The arrays stay Nothing and the display settings keep their
        ''' declared defaults.
        ''' </summary>
        Sub New(ByVal Name As String)
            m_Name = Name
        End Sub

    End Class

#End Region

#End Region

End Class
