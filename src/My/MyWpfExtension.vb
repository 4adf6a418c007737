#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF specific 
    ''' items (Windows and Application)
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        ''' <summary>
        ''' Each provider keeps one object per thread. Computer, User, Windows and Log therefore
        ''' hand out a separate instance on every thread that reads them, and two threads never
        ''' share a MyWindows or the windows it caches.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        ''' <summary>
        ''' The field itself is never reassigned in this file, so one provider serves the whole
        ''' process while the User objects it hands out vary by thread.
        ''' </summary>
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        ''' <summary>
        ''' WPF windows can only be used on the thread that created them. Giving each thread its own
        ''' MyWindows keeps every cached window with the thread that built it.
        ''' </summary>
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        ''' <summary>
        ''' Log objects come from this provider too, so entries written on two threads go through
        ''' two different Log instances.
        ''' </summary>
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                ' The first read on a thread creates the Computer object, and later reads on that
                ' thread return the same one.
                Return s_Computer.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns information for the current user.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                ' One User object per thread, created on first read like Computer.
                Return s_User.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns the Application object for the current application.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Application
            Get
                ' Application.Current is Nothing until a WPF Application object exists, and CType
                ' passes Nothing through. This returns Nothing early in startup or in a host
                ' without a WPF application. If Current holds an Application of another type, the
                ' cast throws InvalidCastException.
                Return CType(Global.System.Windows.Application.Current, Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns the collection of windows in this application.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' DebuggerHidden keeps the debugger from stopping inside this getter. The
                ' MyWindows returned belongs to the calling thread, so the same property read on
                ' another thread reaches a different set of cached windows.
                Return s_Windows.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns the application log.  Use the WriteEntry method to write entries to the log.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                ' One Log object per thread, created on first read. Entries are added with
                ' WriteEntry.
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Lists the program's windows itself, each built through Create__Instance__ and released
        ''' through Dispose__Instance__. EditorBrowsable Never keeps the class name out of
        ''' IntelliSense lists.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class MyWindows
            ''' <summary>
            ''' These fields hold the cached windows. They are Public, so code that reads a field
            ''' directly gets Nothing until the matching property has been read once. Only the
            ''' property creates the window.
            ''' </summary>
            Public m__2D_ElementRotation As _2D_ElementRotation
            ''' <summary>
            ''' Being Public, this field can also be assigned directly, which skips the setter's
            ''' rule that only Nothing may be stored; the matching getter then returns whatever was
            ''' put here.
            ''' </summary>
            Public m__2D_Wells_Item As _2D_Wells_Item
            Public m__2D_Wells_List As _2D_Wells_List
            Public m__3DGrid_Definition As _3DGrid_Definition
            Public m__3DGrid_Item As _3DGrid_Item
            Public m__3DGrid_List As _3DGrid_List
            Public m__3DImage_List As _3DImage_List
            Public m__3DLine_Item As _3DLine_Item
            Public m__3DLine_List As _3DLine_List
            Public m__3DPoint_DefineZ As _3DPoint_DefineZ
            Public m__3DPoint_List As _3DPoint_List
            Public m__3DPointItem As _3DPointItem
            Public m__3DPolygon_DefineValues As _3DPolygon_DefineValues
            Public m__3DPolygon_Item As _3DPolygon_Item
            Public m__3DPolygon_List As _3DPolygon_List
            Public m__3DProfiles_Item As _3DProfiles_Item
            Public m__3DProfiles_List As _3DProfiles_List
            Public m__3DView As _3DView
            Public m__3DWells_Item As _3DWells_Item
            Public m__3DWells_List As _3DWells_List
            Public m_About As About
            Public m_FoolScreen As FoolScreen
            Public m_LicenseActivation As LicenseActivation
            Public m_MainWindow As MainWindow
            Public m_Win_2DHeatMap As Win_2DHeatMap
            Public m_Win_3DImage As Win_3DImage
            Public m_win_Add2DSectionPart As win_Add2DSectionPart
            Public m_win_Add2DWellData As win_Add2DWellData
            Public m_Win_AddNewLayer As Win_AddNewLayer
            Public m_win_GeologicalScheme_EditData As win_GeologicalScheme_EditData
            Public m_win_GeologicalScheme_EditHatch As win_GeologicalScheme_EditHatch
            Public m_win_GeologicalScheme_EditVisual_Mustiple As win_GeologicalScheme_EditVisual_Mustiple
            Public m_win_GeologicalScheme_EditVisualProperties As win_GeologicalScheme_EditVisualProperties
            Public m_win_GeologicalScheme_ImportData As win_GeologicalScheme_ImportData
            Public m_Win_Header_DefineGrid As Win_Header_DefineGrid
            Public m_win_HeatMap_EditData As win_HeatMap_EditData
            Public m_win_HeatMap_EditVisualProperties As win_HeatMap_EditVisualProperties
            Public m_win_HeatMap_ImportData As win_HeatMap_ImportData
            Public m_win_HeatMap_Palete As win_HeatMap_Palete
            Public m_win_LayerThickness As win_LayerThickness
            Public m_Win_Map_SetSections As Win_Map_SetSections
            Public m_Win_Map_SetWells As Win_Map_SetWells
            Public m_win_New2DSection As win_New2DSection
            Public m_win_OtherData_Images_EditData As win_OtherData_Images_EditData
            Public m_win_OtherData_Images_EditItem As win_OtherData_Images_EditItem
            Public m_win_OtherData_Tectonic_EditData As win_OtherData_Tectonic_EditData
            Public m_win_OtherData_Tectonic_ImportData As win_OtherData_Tectonic_ImportData
            Public m_win_OtherData_Tectonic_Properties As win_OtherData_Tectonic_Properties
            Public m_win_OtherData_Text_Edit_Icon As win_OtherData_Text_Edit_Icon
            Public m_win_OtherData_Text_EditData As win_OtherData_Text_EditData
            Public m_win_OtherData_Text_EditItem As win_OtherData_Text_EditItem
            Public m_win_OtherData_TimeSeries_EditData As win_OtherData_TimeSeries_EditData
            Public m_Win_Plotter_Add_GeologicalScheme As Win_Plotter_Add_GeologicalScheme
            Public m_Win_Plotter_Add_HeatMapScheme As Win_Plotter_Add_HeatMapScheme
            Public m_Win_Plotter_Add_ImagesScheme As Win_Plotter_Add_ImagesScheme
            Public m_Win_Plotter_Add_NumericPlotScheme As Win_Plotter_Add_NumericPlotScheme
            Public m_Win_Plotter_Add_TechnicalScheme As Win_Plotter_Add_TechnicalScheme
            Public m_Win_Plotter_Add_TectonicalScheme As Win_Plotter_Add_TectonicalScheme
            Public m_Win_Plotter_Add_TextScheme As Win_Plotter_Add_TextScheme
            Public m_Win_Plotter_Add_TimeSeriesScheme As Win_Plotter_Add_TimeSeriesScheme
            Public m_win_Plotter_AddNew As win_Plotter_AddNew
            Public m_Win_Plotter_DataSources As Win_Plotter_DataSources
            Public m_Win_Plotter_DeleteSelectedScheme As Win_Plotter_DeleteSelectedScheme
            Public m_Win_Plotter_MapProperties As Win_Plotter_MapProperties
            Public m_win_PoinDataSum_EditData As win_PoinDataSum_EditData
            Public m_win_PointData_EditData As win_PointData_EditData
            Public m_win_PointData_Import_Data As win_PointData_Import_Data
            Public m_win_PointDataSum_ImportData As win_PointDataSum_ImportData
            Public m_Win_PointPosition As Win_PointPosition
            Public m_win_RangeData_EditData As win_RangeData_EditData
            Public m_win_RangeData_ImportData As win_RangeData_ImportData
            Public m_win_RangeSumData_EditData As win_RangeSumData_EditData
            Public m_win_RangeSumData_ImportData As win_RangeSumData_ImportData
            Public m_Win_SelectLayer As Win_SelectLayer
            Public m_Win_SetWellGeology As Win_SetWellGeology
            Public m_win_TechnicalData_AddPiezometer As win_TechnicalData_AddPiezometer
            Public m_win_TechnicalData_AddWellDiameter As win_TechnicalData_AddWellDiameter
            Public m_win_TechnicalData_GWLevel As win_TechnicalData_GWLevel
            Public m_win_TechnicalScheme_Edit As win_TechnicalScheme_Edit
            Public m_Win_Wells_AddMultiple As Win_Wells_AddMultiple
            Public m_win_Wells_AddMultiple_Paste As win_Wells_AddMultiple_Paste
            Public m_Win_WellsMap_Provider As Win_WellsMap_Provider
            Public m_WinAlignment As WinAlignment
            Public m_WinBodyColumnDefinition As WinBodyColumnDefinition
            Public m_WinBodyColumnWidth As WinBodyColumnWidth
            Public m_WinChartAddAreaData As WinChartAddAreaData
            Public m_WinChartAddPointData As WinChartAddPointData
            Public m_WinChartAddRangeData As WinChartAddRangeData
            Public m_WinChartAddRangeSumData As WinChartAddRangeSumData
            Public m_WinChartAddSumAreaData As WinChartAddSumAreaData
            Public m_WinChartAddSumPointData As WinChartAddSumPointData
            Public m_WinChartProperties As WinChartProperties
            Public m_WinColor As WinColor
            Public m_WinEditImageExt As WinEditImageExt
            Public m_WinEditTectonicLayers As WinEditTectonicLayers
            Public m_WinGridRowColumn As WinGridRowColumn
            Public m_WinLinearBackground As WinLinearBackground
            Public m_WinMargin As WinMargin
            Public m_WinRadialBackgroundDialog As WinRadialBackgroundDialog
            Public m_WinSetColumn As WinSetColumn
            Public m_WinSize As WinSize

            ''' <summary>
            ''' Every window property below follows one pattern. The getter builds the window on
            ''' first read and caches it, and the setter accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _2D_ElementRotation() As _2D_ElementRotation
                Get
                    ' Create__Instance__ returns the existing object unchanged, or a new one when
                    ' the field is Nothing. Writing the result back is what makes the next read
                    ' return the same window.
                    Me.m__2D_ElementRotation = Create__Instance__(Of _2D_ElementRotation)(Me.m__2D_ElementRotation)
                    ' Returns the field rather than a local, so the caller and the cache hold the
                    ' very same object.
                    Return Me.m__2D_ElementRotation
                End Get
                Set(ByVal value As _2D_ElementRotation)
                    ' Assigning the value already held is a no-op. This includes assigning Nothing
                    ' when nothing is cached.
                    If value Is Me.m__2D_ElementRotation Then Return
                    ' Any other non-Nothing value is rejected, so outside code can never put its
                    ' own instance into the cache.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Only the field is cleared. The window is not closed, and it stays alive as
                    ' long as anything else still references it, e.g. while it is open on screen.
                    Me.Dispose__Instance__(Of _2D_ElementRotation)(Me.m__2D_ElementRotation)
                End Set
            End Property

            ''' <summary>
            ''' One _2D_Wells_Item per thread's MyWindows, built on first read and kept in
            ''' m__2D_Wells_Item.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _2D_Wells_Item() As _2D_Wells_Item
                Get
                    ' On the first read m__2D_Wells_Item is Nothing, so the helper runs New
                    ' _2D_Wells_Item() and this line stores it. On a second read the helper gets
                    ' the stored object back and no constructor runs.
                    Me.m__2D_Wells_Item = Create__Instance__(Of _2D_Wells_Item)(Me.m__2D_Wells_Item)
                    Return Me.m__2D_Wells_Item
                End Get
                Set(ByVal value As _2D_Wells_Item)
                    ' Trace: with window W cached, assigning W returns here. With nothing cached,
                    ' assigning Nothing also returns here. Only W cached with Nothing assigned
                    ' goes on to clear the field.
                    If value Is Me.m__2D_Wells_Item Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Reached only with value Nothing and a non-Nothing field. The field is passed
                    ' ByRef, so the helper's assignment empties it.
                    Me.Dispose__Instance__(Of _2D_Wells_Item)(Me.m__2D_Wells_Item)
                End Set
            End Property

            ''' <summary>
            ''' Reading this runs the _2D_Wells_List constructor if nothing is cached, on the
            ''' calling thread and inside the getter.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _2D_Wells_List() As _2D_Wells_List
                Get
                    ' Create__Instance__ receives the field's value ByVal and cannot write the
                    ' field itself, so this assignment is the only place the getter stores a new
                    ' _2D_Wells_List.
                    Me.m__2D_Wells_List = Create__Instance__(Of _2D_Wells_List)(Me.m__2D_Wells_List)
                    Return Me.m__2D_Wells_List
                End Get
                Set(ByVal value As _2D_Wells_List)
                    ' Is compares references, so a separate _2D_Wells_List that looks identical
                    ' still counts as a different value and is rejected on the next line.
                    If value Is Me.m__2D_Wells_List Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this call the field is Nothing, so the following read of
                    ' _2D_Wells_List constructs a new window.
                    Me.Dispose__Instance__(Of _2D_Wells_List)(Me.m__2D_Wells_List)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached _3DGrid_Definition throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DGrid_Definition() As _3DGrid_Definition
                Get
                    ' If the _3DGrid_Definition constructor throws, this assignment never happens
                    ' and the field keeps Nothing, so the next read tries construction again.
                    Me.m__3DGrid_Definition = Create__Instance__(Of _3DGrid_Definition)(Me.m__3DGrid_Definition)
                    Return Me.m__3DGrid_Definition
                End Get
                Set(ByVal value As _3DGrid_Definition)
                    ' Because this test comes first, writing back the value just read, as in
                    ' _3DGrid_Definition = _3DGrid_Definition, succeeds instead of throwing.
                    If value Is Me.m__3DGrid_Definition Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clearing happens only after both checks above have passed, so no rejected
                    ' value ever changes the field.
                    Me.Dispose__Instance__(Of _3DGrid_Definition)(Me.m__3DGrid_Definition)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached _3DGrid_Item without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DGrid_Item() As _3DGrid_Item
                Get
                    ' The getter takes no lock. It relies on each thread that reads My.Windows
                    ' getting its own MyWindows, so that only one thread touches m__3DGrid_Item.
                    Me.m__3DGrid_Item = Create__Instance__(Of _3DGrid_Item)(Me.m__3DGrid_Item)
                    ' A caller that keeps this reference still holds the same window after the
                    ' property is later reset. Only the cache forgets it.
                    Return Me.m__3DGrid_Item
                End Get
                Set(ByVal value As _3DGrid_Item)
                    If value Is Me.m__3DGrid_Item Then Return
                    ' Trace: with nothing cached, assigning a new _3DGrid_Item throws here. The
                    ' cache stays empty and the passed window is stored nowhere.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DGrid_Item)(Me.m__3DGrid_Item)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern: m__3DGrid_List stays Nothing until this property is read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DGrid_List() As _3DGrid_List
                Get
                    ' Evaluating this property in a debugger watch runs the getter, so inspecting
                    ' it can construct a _3DGrid_List as a side effect.
                    Me.m__3DGrid_List = Create__Instance__(Of _3DGrid_List)(Me.m__3DGrid_List)
                    Return Me.m__3DGrid_List
                End Get
                Set(ByVal value As _3DGrid_List)
                    ' Assigning Nothing when nothing is cached ends here, so clearing an empty
                    ' slot is harmless and creates nothing.
                    If value Is Me.m__3DGrid_List Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window itself is not touched. Any _3DGrid_List a caller still references
                    ' keeps working after this.
                    Me.Dispose__Instance__(Of _3DGrid_List)(Me.m__3DGrid_List)
                End Set
            End Property

            ''' <summary>
            ''' Each thread that reads this gets its own _3DImage_List, because MyWindows itself is
            ''' per thread.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DImage_List() As _3DImage_List
                Get
                    ' If the _3DImage_List constructor reads another window property, that window
                    ' is built normally while _3DImage_List's type is still marked as in progress
                    ' on this thread.
                    Me.m__3DImage_List = Create__Instance__(Of _3DImage_List)(Me.m__3DImage_List)
                    ' Returns the field just written, so repeated reads on one thread keep
                    ' returning this object until the property is set to Nothing.
                    Return Me.m__3DImage_List
                End Get
                Set(ByVal value As _3DImage_List)
                    If value Is Me.m__3DImage_List Then Return
                    ' Reached only for a non-Nothing value other than the cached one, and the
                    ' field is left exactly as it was.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DImage_List)(Me.m__3DImage_List)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same _3DLine_Item on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DLine_Item() As _3DLine_Item
                Get
                    ' A closed _3DLine_Item stays in the field. Assigning Nothing before the next
                    ' read is what yields a fresh window.
                    Me.m__3DLine_Item = Create__Instance__(Of _3DLine_Item)(Me.m__3DLine_Item)
                    Return Me.m__3DLine_Item
                End Get
                Set(ByVal value As _3DLine_Item)
                    ' Reference identity decides here: the cached object itself passes, while any
                    ' other non-Nothing _3DLine_Item falls to the throw below.
                    If value Is Me.m__3DLine_Item Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Passing the field ByRef is what lets the shared helper reach this particular
                    ' field instead of a copy.
                    Me.Dispose__Instance__(Of _3DLine_Item)(Me.m__3DLine_Item)
                End Set
            End Property

            ''' <summary>
            ''' An exception thrown by the _3DLine_List constructor passes straight out of this
            ''' getter and leaves the field Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DLine_List() As _3DLine_List
                Get
                    ' The first read constructs the window and stores it. Later reads find a
                    ' non-Nothing field, and the helper hands it back unchanged.
                    Me.m__3DLine_List = Create__Instance__(Of _3DLine_List)(Me.m__3DLine_List)
                    ' Returning the field instead of the helper's result directly gives the same
                    ' object, since the two were made equal on the line above.
                    Return Me.m__3DLine_List
                End Get
                Set(ByVal value As _3DLine_List)
                    If value Is Me.m__3DLine_List Then Return
                    ' The ArgumentException is raised before any change, so a failed assignment
                    ' leaves the cached _3DLine_List in place.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DLine_List)(Me.m__3DLine_List)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned. The existing _3DPoint_DefineZ is then released from
            ''' the cache, not closed.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPoint_DefineZ() As _3DPoint_DefineZ
                Get
                    ' After the property has been set to Nothing, this line builds a new
                    ' _3DPoint_DefineZ, distinct from the one cached before.
                    Me.m__3DPoint_DefineZ = Create__Instance__(Of _3DPoint_DefineZ)(Me.m__3DPoint_DefineZ)
                    Return Me.m__3DPoint_DefineZ
                End Get
                Set(ByVal value As _3DPoint_DefineZ)
                    ' Trace: cached D and value D returns, cached D and value Nothing clears, and
                    ' cached Nothing and value a new D throws on the next line.
                    If value Is Me.m__3DPoint_DefineZ Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DPoint_DefineZ)(Me.m__3DPoint_DefineZ)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read and cached in m__3DPoint_List for this thread's MyWindows.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPoint_List() As _3DPoint_List
                Get
                    ' The helper is Shared and keeps no per-window state of its own. The only
                    ' per-window state is this field, which belongs to the thread's MyWindows.
                    Me.m__3DPoint_List = Create__Instance__(Of _3DPoint_List)(Me.m__3DPoint_List)
                    Return Me.m__3DPoint_List
                End Get
                Set(ByVal value As _3DPoint_List)
                    ' Assigning the cached _3DPoint_List back to itself returns here without
                    ' clearing it.
                    If value Is Me.m__3DPoint_List Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, reading _3DPoint_List again runs its constructor once more.
                    Me.Dispose__Instance__(Of _3DPoint_List)(Me.m__3DPoint_List)
                End Set
            End Property

            ''' <summary>
            ''' Reading m__3DPointItem directly gives Nothing until this property has been read
            ''' once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPointItem() As _3DPointItem
                Get
                    ' On a first read the _3DPointItem constructor runs before this assignment
                    ' completes, so the field is still Nothing while that constructor executes.
                    Me.m__3DPointItem = Create__Instance__(Of _3DPointItem)(Me.m__3DPointItem)
                    Return Me.m__3DPointItem
                End Get
                Set(ByVal value As _3DPointItem)
                    ' Only the exact cached instance or Nothing matching an empty field counts as
                    ' no change here.
                    If value Is Me.m__3DPointItem Then Return
                    ' Trace: cached P, value a different _3DPointItem: throws, and P stays cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DPointItem)(Me.m__3DPointItem)
                End Set
            End Property

            ''' <summary>
            ''' A _3DPolygon_DefineValues constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPolygon_DefineValues() As _3DPolygon_DefineValues
                Get
                    ' The in-progress check inside the helper happens before New is called, so a
                    ' recursive read fails fast instead of building a second
                    ' _3DPolygon_DefineValues.
                    Me.m__3DPolygon_DefineValues = Create__Instance__(Of _3DPolygon_DefineValues)(Me.m__3DPolygon_DefineValues)
                    ' This is the object now held in the field, the same one every later read
                    ' returns.
                    Return Me.m__3DPolygon_DefineValues
                End Get
                Set(ByVal value As _3DPolygon_DefineValues)
                    If value Is Me.m__3DPolygon_DefineValues Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The field is emptied without calling Close, so a visible
                    ' _3DPolygon_DefineValues stays on screen.
                    Me.Dispose__Instance__(Of _3DPolygon_DefineValues)(Me.m__3DPolygon_DefineValues)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same _3DPolygon_Item on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPolygon_Item() As _3DPolygon_Item
                Get
                    ' If the _3DPolygon_Item constructor throws, the exception leaves this getter
                    ' and the field stays Nothing.
                    Me.m__3DPolygon_Item = Create__Instance__(Of _3DPolygon_Item)(Me.m__3DPolygon_Item)
                    Return Me.m__3DPolygon_Item
                End Get
                Set(ByVal value As _3DPolygon_Item)
                    ' Because of this early return, assigning Nothing twice in a row is harmless:
                    ' the second assignment finds Nothing cached and stops here.
                    If value Is Me.m__3DPolygon_Item Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DPolygon_Item)(Me.m__3DPolygon_Item)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached _3DPolygon_List throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DPolygon_List() As _3DPolygon_List
                Get
                    ' Evaluating this getter has a side effect on the first read, because it
                    ' constructs a _3DPolygon_List. Reading the field instead never constructs
                    ' one.
                    Me.m__3DPolygon_List = Create__Instance__(Of _3DPolygon_List)(Me.m__3DPolygon_List)
                    ' Callers that compare this result with Is against an earlier read get True
                    ' until the property is reset.
                    Return Me.m__3DPolygon_List
                End Get
                Set(ByVal value As _3DPolygon_List)
                    If value Is Me.m__3DPolygon_List Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next getter call starts from Nothing and so runs the
                    ' constructor again.
                    Me.Dispose__Instance__(Of _3DPolygon_List)(Me.m__3DPolygon_List)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read, so the _3DProfiles_Item constructor runs on the thread that
            ''' first reads this.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DProfiles_Item() As _3DProfiles_Item
                Get
                    ' Each thread's MyWindows has its own field, so a second thread reading this
                    ' property builds a second _3DProfiles_Item of its own.
                    Me.m__3DProfiles_Item = Create__Instance__(Of _3DProfiles_Item)(Me.m__3DProfiles_Item)
                    Return Me.m__3DProfiles_Item
                End Get
                Set(ByVal value As _3DProfiles_Item)
                    ' Trace: cached I, value Nothing: both tests fail, and the next line to run is
                    ' the clear.
                    If value Is Me.m__3DProfiles_Item Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is not closed here. To both close it and drop it, a caller has to
                    ' close it first and then assign Nothing.
                    Me.Dispose__Instance__(Of _3DProfiles_Item)(Me.m__3DProfiles_Item)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing clears m__3DProfiles_List only. The window keeps any state it had
            ''' while other references to it remain.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DProfiles_List() As _3DProfiles_List
                Get
                    ' Create__Instance__ returns its argument untouched when it is not Nothing, so
                    ' this assignment is a no-op on every read after the first.
                    Me.m__3DProfiles_List = Create__Instance__(Of _3DProfiles_List)(Me.m__3DProfiles_List)
                    Return Me.m__3DProfiles_List
                End Get
                Set(ByVal value As _3DProfiles_List)
                    If value Is Me.m__3DProfiles_List Then Return
                    ' Nothing is stored when this throws. The value the caller passed stays theirs
                    ' alone.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DProfiles_List)(Me.m__3DProfiles_List)
                End Set
            End Property

            ''' <summary>
            ''' One _3DView per thread's MyWindows, created lazily and never replaced by outside
            ''' code.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DView() As _3DView
                Get
                    ' The first read runs New _3DView() inside the helper. Exceptions from that
                    ' constructor propagate through here to the reader.
                    Me.m__3DView = Create__Instance__(Of _3DView)(Me.m__3DView)
                    ' Returns the same _3DView the field now holds, so callers and the cache share
                    ' one reference.
                    Return Me.m__3DView
                End Get
                Set(ByVal value As _3DView)
                    ' Assigning the already cached _3DView ends here, so no exception is thrown
                    ' for writing back the current value.
                    If value Is Me.m__3DView Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DView)(Me.m__3DView)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern: the first read constructs a _3DWells_Item, later reads return it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DWells_Item() As _3DWells_Item
                Get
                    ' After the property has been set to Nothing, this line builds a fresh
                    ' _3DWells_Item on the next read.
                    Me.m__3DWells_Item = Create__Instance__(Of _3DWells_Item)(Me.m__3DWells_Item)
                    Return Me.m__3DWells_Item
                End Get
                Set(ByVal value As _3DWells_Item)
                    If value Is Me.m__3DWells_Item Then Return
                    ' Trace: nothing cached, value a new _3DWells_Item: throws, and nothing is
                    ' cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Only reached when Nothing is assigned and a _3DWells_Item is cached. The
                    ' field becomes Nothing through the ByRef parameter.
                    Me.Dispose__Instance__(Of _3DWells_Item)(Me.m__3DWells_Item)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned. A _3DWells_List from elsewhere is rejected with
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property _3DWells_List() As _3DWells_List
                Get
                    ' No lock is taken. Only the thread owning this MyWindows reaches the field
                    ' through My.Windows.
                    Me.m__3DWells_List = Create__Instance__(Of _3DWells_List)(Me.m__3DWells_List)
                    ' A reference returned here can outlive the cache entry, because clearing the
                    ' property does not affect callers' copies.
                    Return Me.m__3DWells_List
                End Get
                Set(ByVal value As _3DWells_List)
                    ' Reference equality is used, not Equals, so only the exact cached object is
                    ' accepted as unchanged.
                    If value Is Me.m__3DWells_List Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of _3DWells_List)(Me.m__3DWells_List)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read and cached in m_About. The cached object is returned even after
            ''' it has been closed.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property About() As About
                Get
                    ' Reading About after closing the window returns that closed object, because
                    ' the helper checks only for Nothing.
                    Me.m_About = Create__Instance__(Of About)(Me.m_About)
                    Return Me.m_About
                End Get
                Set(ByVal value As About)
                    ' To get a new About after closing the old one, assign Nothing; that passes
                    ' this test only when a window is cached, and then clears it.
                    If value Is Me.m_About Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Once m_About is Nothing, the next read of About runs its constructor again.
                    Me.Dispose__Instance__(Of About)(Me.m_About)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same FoolScreen on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property FoolScreen() As FoolScreen
                Get
                    ' First read: m_FoolScreen is Nothing, so New FoolScreen() runs and is stored.
                    ' Any later read returns that one object.
                    Me.m_FoolScreen = Create__Instance__(Of FoolScreen)(Me.m_FoolScreen)
                    Return Me.m_FoolScreen
                End Get
                Set(ByVal value As FoolScreen)
                    ' Trace: cached F, value F returns; cached F, value Nothing clears; cached
                    ' Nothing, value Nothing returns.
                    If value Is Me.m_FoolScreen Then Return
                    ' Rejected values leave m_FoolScreen unchanged.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of FoolScreen)(Me.m_FoolScreen)
                End Set
            End Property

            ''' <summary>
            ''' The LicenseActivation constructor runs inside this getter on first read, and any
            ''' exception from it reaches the caller.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property LicenseActivation() As LicenseActivation
                Get
                    ' If the LicenseActivation constructor reads My.Windows.LicenseActivation, the
                    ' helper sees the type in progress and throws InvalidOperationException
                    ' instead of recursing.
                    Me.m_LicenseActivation = Create__Instance__(Of LicenseActivation)(Me.m_LicenseActivation)
                    Return Me.m_LicenseActivation
                End Get
                Set(ByVal value As LicenseActivation)
                    ' Assigning the cached LicenseActivation back is accepted silently.
                    If value Is Me.m_LicenseActivation Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clears m_LicenseActivation only; the window's own state and visibility are
                    ' untouched.
                    Me.Dispose__Instance__(Of LicenseActivation)(Me.m_LicenseActivation)
                End Set
            End Property

            ''' <summary>
            ''' Nothing in this file stores a window created elsewhere. This returns the MainWindow
            ''' built here, which is a different object from any MainWindow constructed by other
            ''' code.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property MainWindow() As MainWindow
                Get
                    ' The cached MainWindow is created here on the first read, on whichever thread
                    ' reads it first.
                    Me.m_MainWindow = Create__Instance__(Of MainWindow)(Me.m_MainWindow)
                    ' Returns the MainWindow held in the field. Application.Current.MainWindow is
                    ' not read or set here.
                    Return Me.m_MainWindow
                End Get
                Set(ByVal value As MainWindow)
                    ' Trace: with nothing cached, assigning some other MainWindow falls through to
                    ' the throw, so it cannot be registered here.
                    If value Is Me.m_MainWindow Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of MainWindow)(Me.m_MainWindow)
                End Set
            End Property

            ''' <summary>
            ''' One Win_2DHeatMap per thread's MyWindows, created on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_2DHeatMap() As Win_2DHeatMap
                Get
                    ' Lazy construction: the Win_2DHeatMap constructor does not run until this
                    ' getter is read for the first time.
                    Me.m_Win_2DHeatMap = Create__Instance__(Of Win_2DHeatMap)(Me.m_Win_2DHeatMap)
                    Return Me.m_Win_2DHeatMap
                End Get
                Set(ByVal value As Win_2DHeatMap)
                    ' The only accepted transitions are to the same object or from a window to
                    ' Nothing.
                    If value Is Me.m_Win_2DHeatMap Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, m_Win_2DHeatMap is Nothing until the property is read again.
                    Me.Dispose__Instance__(Of Win_2DHeatMap)(Me.m_Win_2DHeatMap)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached Win_3DImage without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_3DImage() As Win_3DImage
                Get
                    ' If the Win_3DImage constructor throws, the field stays Nothing and the next
                    ' read retries the constructor.
                    Me.m_Win_3DImage = Create__Instance__(Of Win_3DImage)(Me.m_Win_3DImage)
                    ' The same object comes back on every read until the cache is cleared.
                    Return Me.m_Win_3DImage
                End Get
                Set(ByVal value As Win_3DImage)
                    If value Is Me.m_Win_3DImage Then Return
                    ' Trace: cached W, value another Win_3DImage: ArgumentException, and W stays
                    ' cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_3DImage)(Me.m_Win_3DImage)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern; m_win_Add2DSectionPart stays Nothing until this is read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_Add2DSectionPart() As win_Add2DSectionPart
                Get
                    ' The helper marks win_Add2DSectionPart as in progress before calling New, so
                    ' a recursive read from its constructor throws instead of looping.
                    Me.m_win_Add2DSectionPart = Create__Instance__(Of win_Add2DSectionPart)(Me.m_win_Add2DSectionPart)
                    Return Me.m_win_Add2DSectionPart
                End Get
                Set(ByVal value As win_Add2DSectionPart)
                    ' Assigning Nothing with nothing cached returns here, and nothing is built or
                    ' cleared.
                    If value Is Me.m_win_Add2DSectionPart Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Passing the field ByRef lets Dispose__Instance__ empty this specific field.
                    Me.Dispose__Instance__(Of win_Add2DSectionPart)(Me.m_win_Add2DSectionPart)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached win_Add2DWellData throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_Add2DWellData() As win_Add2DWellData
                Get
                    ' Evaluating this property in a debugger watch can construct
                    ' win_Add2DWellData, because the getter creates it on demand.
                    Me.m_win_Add2DWellData = Create__Instance__(Of win_Add2DWellData)(Me.m_win_Add2DWellData)
                    ' Returns the field value now cached for this thread's MyWindows.
                    Return Me.m_win_Add2DWellData
                End Get
                Set(ByVal value As win_Add2DWellData)
                    ' Writing back the value just read, as in win_Add2DWellData =
                    ' win_Add2DWellData, returns here.
                    If value Is Me.m_win_Add2DWellData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_Add2DWellData)(Me.m_win_Add2DWellData)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same Win_AddNewLayer on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_AddNewLayer() As Win_AddNewLayer
                Get
                    ' On a second read the helper receives the cached Win_AddNewLayer and returns
                    ' it without running any constructor.
                    Me.m_Win_AddNewLayer = Create__Instance__(Of Win_AddNewLayer)(Me.m_Win_AddNewLayer)
                    Return Me.m_Win_AddNewLayer
                End Get
                Set(ByVal value As Win_AddNewLayer)
                    If value Is Me.m_Win_AddNewLayer Then Return
                    ' Reached only for a non-Nothing value that is not the cached one. The field
                    ' keeps its current value.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The following read of Win_AddNewLayer will construct a new window.
                    Me.Dispose__Instance__(Of Win_AddNewLayer)(Me.m_Win_AddNewLayer)
                End Set
            End Property

            ''' <summary>
            ''' A win_GeologicalScheme_EditData constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_GeologicalScheme_EditData() As win_GeologicalScheme_EditData
                Get
                    ' Construction and caching are separate steps: New runs inside the helper, and
                    ' the field is assigned only after the helper returns.
                    Me.m_win_GeologicalScheme_EditData = Create__Instance__(Of win_GeologicalScheme_EditData)(Me.m_win_GeologicalScheme_EditData)
                    Return Me.m_win_GeologicalScheme_EditData
                End Get
                Set(ByVal value As win_GeologicalScheme_EditData)
                    ' Trace: cached E, value Nothing: both checks fail, and the clear on the next
                    ' lines runs.
                    If value Is Me.m_win_GeologicalScheme_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is only dropped from the cache. An open
                    ' win_GeologicalScheme_EditData stays open.
                    Me.Dispose__Instance__(Of win_GeologicalScheme_EditData)(Me.m_win_GeologicalScheme_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read and kept in m_win_GeologicalScheme_EditHatch for the calling
            ''' thread only.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_GeologicalScheme_EditHatch() As win_GeologicalScheme_EditHatch
                Get
                    ' Each thread that reads this builds its own win_GeologicalScheme_EditHatch on
                    ' that thread, because each thread has its own MyWindows.
                    Me.m_win_GeologicalScheme_EditHatch = Create__Instance__(Of win_GeologicalScheme_EditHatch)(Me.m_win_GeologicalScheme_EditHatch)
                    Return Me.m_win_GeologicalScheme_EditHatch
                End Get
                Set(ByVal value As win_GeologicalScheme_EditHatch)
                    ' Identity comparison: only the cached win_GeologicalScheme_EditHatch itself,
                    ' or Nothing over an empty field, passes.
                    If value Is Me.m_win_GeologicalScheme_EditHatch Then Return
                    ' Trace: nothing cached, value a new window: throws, and the field stays
                    ' Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_GeologicalScheme_EditHatch)(Me.m_win_GeologicalScheme_EditHatch)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned to win_GeologicalScheme_EditVisual_Mustiple; the window
            ''' itself is not closed.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_GeologicalScheme_EditVisual_Mustiple() As win_GeologicalScheme_EditVisual_Mustiple
                Get
                    ' First read constructs win_GeologicalScheme_EditVisual_Mustiple and stores
                    ' it. Later reads return the stored object.
                    Me.m_win_GeologicalScheme_EditVisual_Mustiple = Create__Instance__(Of win_GeologicalScheme_EditVisual_Mustiple)(Me.m_win_GeologicalScheme_EditVisual_Mustiple)
                    Return Me.m_win_GeologicalScheme_EditVisual_Mustiple
                End Get
                Set(ByVal value As win_GeologicalScheme_EditVisual_Mustiple)
                    ' Assigning the current value again is accepted without effect.
                    If value Is Me.m_win_GeologicalScheme_EditVisual_Mustiple Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Afterwards the field is Nothing, so the next read constructs a new instance.
                    Me.Dispose__Instance__(Of win_GeologicalScheme_EditVisual_Mustiple)(Me.m_win_GeologicalScheme_EditVisual_Mustiple)
                End Set
            End Property

            ''' <summary>
            ''' The first read constructs win_GeologicalScheme_EditVisualProperties, and later reads
            ''' return the cached object.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_GeologicalScheme_EditVisualProperties() As win_GeologicalScheme_EditVisualProperties
                Get
                    ' If this window's constructor reads a different My.Windows property, that
                    ' other window is built normally during this construction.
                    Me.m_win_GeologicalScheme_EditVisualProperties = Create__Instance__(Of win_GeologicalScheme_EditVisualProperties)(Me.m_win_GeologicalScheme_EditVisualProperties)
                    ' A caller keeping this reference still holds the window after the cache is
                    ' cleared.
                    Return Me.m_win_GeologicalScheme_EditVisualProperties
                End Get
                Set(ByVal value As win_GeologicalScheme_EditVisualProperties)
                    If value Is Me.m_win_GeologicalScheme_EditVisualProperties Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clearing does not close the window. Close it first if it should leave the
                    ' screen as well.
                    Me.Dispose__Instance__(Of win_GeologicalScheme_EditVisualProperties)(Me.m_win_GeologicalScheme_EditVisualProperties)
                End Set
            End Property

            ''' <summary>
            ''' Reading m_win_GeologicalScheme_ImportData directly gives Nothing until this property
            ''' has been read once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_GeologicalScheme_ImportData() As win_GeologicalScheme_ImportData
                Get
                    ' An exception from the win_GeologicalScheme_ImportData constructor propagates
                    ' from here, and the field stays Nothing for a retry.
                    Me.m_win_GeologicalScheme_ImportData = Create__Instance__(Of win_GeologicalScheme_ImportData)(Me.m_win_GeologicalScheme_ImportData)
                    Return Me.m_win_GeologicalScheme_ImportData
                End Get
                Set(ByVal value As win_GeologicalScheme_ImportData)
                    If value Is Me.m_win_GeologicalScheme_ImportData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Reached only with value Nothing and a cached window, which this empties.
                    Me.Dispose__Instance__(Of win_GeologicalScheme_ImportData)(Me.m_win_GeologicalScheme_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern for Win_Header_DefineGrid; assignment accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Header_DefineGrid() As Win_Header_DefineGrid
                Get
                    ' The getter takes no lock and relies on My.Windows giving each thread its own
                    ' MyWindows.
                    Me.m_Win_Header_DefineGrid = Create__Instance__(Of Win_Header_DefineGrid)(Me.m_Win_Header_DefineGrid)
                    ' Returns the cached Win_Header_DefineGrid, the same object on every read
                    ' until a reset.
                    Return Me.m_Win_Header_DefineGrid
                End Get
                Set(ByVal value As Win_Header_DefineGrid)
                    If value Is Me.m_Win_Header_DefineGrid Then Return
                    ' A Win_Header_DefineGrid created elsewhere is refused here, and the cache
                    ' keeps what it had.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Header_DefineGrid)(Me.m_Win_Header_DefineGrid)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same win_HeatMap_EditData on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_HeatMap_EditData() As win_HeatMap_EditData
                Get
                    ' On first read New win_HeatMap_EditData() runs inside the helper, and this
                    ' line stores the result.
                    Me.m_win_HeatMap_EditData = Create__Instance__(Of win_HeatMap_EditData)(Me.m_win_HeatMap_EditData)
                    Return Me.m_win_HeatMap_EditData
                End Get
                Set(ByVal value As win_HeatMap_EditData)
                    ' Because this check comes first, writing back the cached value is a no-op
                    ' instead of an error.
                    If value Is Me.m_win_HeatMap_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The next read after this rebuilds the window from scratch through its
                    ' constructor.
                    Me.Dispose__Instance__(Of win_HeatMap_EditData)(Me.m_win_HeatMap_EditData)
                End Set
            End Property

            ''' <summary>
            ''' The win_HeatMap_EditVisualProperties constructor runs inside this getter on first
            ''' read, on the reading thread.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_HeatMap_EditVisualProperties() As win_HeatMap_EditVisualProperties
                Get
                    ' The field is still Nothing while the constructor runs; it is assigned only
                    ' after the helper returns.
                    Me.m_win_HeatMap_EditVisualProperties = Create__Instance__(Of win_HeatMap_EditVisualProperties)(Me.m_win_HeatMap_EditVisualProperties)
                    Return Me.m_win_HeatMap_EditVisualProperties
                End Get
                Set(ByVal value As win_HeatMap_EditVisualProperties)
                    ' Trace: cached P, value Nothing clears; cached P, value another instance
                    ' throws below.
                    If value Is Me.m_win_HeatMap_EditVisualProperties Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The cache forgets the window, but it is not closed and may remain visible.
                    Me.Dispose__Instance__(Of win_HeatMap_EditVisualProperties)(Me.m_win_HeatMap_EditVisualProperties)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached win_HeatMap_ImportData throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_HeatMap_ImportData() As win_HeatMap_ImportData
                Get
                    ' A closed win_HeatMap_ImportData is still returned from here until the
                    ' property is set to Nothing.
                    Me.m_win_HeatMap_ImportData = Create__Instance__(Of win_HeatMap_ImportData)(Me.m_win_HeatMap_ImportData)
                    Return Me.m_win_HeatMap_ImportData
                End Get
                Set(ByVal value As win_HeatMap_ImportData)
                    ' Only the cached object itself counts as unchanged; equality by value plays
                    ' no part.
                    If value Is Me.m_win_HeatMap_ImportData Then Return
                    ' Nothing is stored when this throws, so the field still holds its previous
                    ' window or Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_HeatMap_ImportData)(Me.m_win_HeatMap_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' One win_HeatMap_Palete per thread's MyWindows, built on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_HeatMap_Palete() As win_HeatMap_Palete
                Get
                    ' Reading this property in a debugger can construct win_HeatMap_Palete, since
                    ' the getter creates it on first access.
                    Me.m_win_HeatMap_Palete = Create__Instance__(Of win_HeatMap_Palete)(Me.m_win_HeatMap_Palete)
                    Return Me.m_win_HeatMap_Palete
                End Get
                Set(ByVal value As win_HeatMap_Palete)
                    If value Is Me.m_win_HeatMap_Palete Then Return
                    ' Trace: nothing cached, value a new palette window: ArgumentException, and
                    ' the field stays Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, a later read creates a new win_HeatMap_Palete.
                    Me.Dispose__Instance__(Of win_HeatMap_Palete)(Me.m_win_HeatMap_Palete)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached win_LayerThickness without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_LayerThickness() As win_LayerThickness
                Get
                    ' If the win_LayerThickness constructor reads win_LayerThickness again, the
                    ' helper throws InvalidOperationException instead of recursing.
                    Me.m_win_LayerThickness = Create__Instance__(Of win_LayerThickness)(Me.m_win_LayerThickness)
                    ' Returns the object cached in m_win_LayerThickness.
                    Return Me.m_win_LayerThickness
                End Get
                Set(ByVal value As win_LayerThickness)
                    ' Writing back the cached win_LayerThickness, or Nothing over an empty field,
                    ' ends here.
                    If value Is Me.m_win_LayerThickness Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_LayerThickness)(Me.m_win_LayerThickness)
                End Set
            End Property

            ''' <summary>
            ''' Built lazily; if the Win_Map_SetSections constructor throws, the field stays
            ''' Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Map_SetSections() As Win_Map_SetSections
                Get
                    ' Second and later reads skip construction: the helper returns the non-Nothing
                    ' field as it is.
                    Me.m_Win_Map_SetSections = Create__Instance__(Of Win_Map_SetSections)(Me.m_Win_Map_SetSections)
                    Return Me.m_Win_Map_SetSections
                End Get
                Set(ByVal value As Win_Map_SetSections)
                    ' Trace: cached S, value S returns here without any change.
                    If value Is Me.m_Win_Map_SetSections Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The field is emptied through ByRef, and the Win_Map_SetSections object
                    ' itself is left as it was.
                    Me.Dispose__Instance__(Of Win_Map_SetSections)(Me.m_Win_Map_SetSections)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same Win_Map_SetWells on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Map_SetWells() As Win_Map_SetWells
                Get
                    ' The first read builds Win_Map_SetWells on the reading thread. The
                    ' constructor's exceptions propagate to that reader.
                    Me.m_Win_Map_SetWells = Create__Instance__(Of Win_Map_SetWells)(Me.m_Win_Map_SetWells)
                    ' The returned reference stays usable by the caller even after a later reset
                    ' of this property.
                    Return Me.m_Win_Map_SetWells
                End Get
                Set(ByVal value As Win_Map_SetWells)
                    If value Is Me.m_Win_Map_SetWells Then Return
                    ' Trace: cached W, value a different Win_Map_SetWells: throws, and W stays
                    ' cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Map_SetWells)(Me.m_Win_Map_SetWells)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned; a win_New2DSection built elsewhere is rejected.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_New2DSection() As win_New2DSection
                Get
                    ' After Nothing has been assigned, this line stores a newly constructed
                    ' win_New2DSection on the next read.
                    Me.m_win_New2DSection = Create__Instance__(Of win_New2DSection)(Me.m_win_New2DSection)
                    Return Me.m_win_New2DSection
                End Get
                Set(ByVal value As win_New2DSection)
                    ' Reference identity decides whether the assignment is a no-op.
                    If value Is Me.m_win_New2DSection Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, m_win_New2DSection is Nothing until the next read.
                    Me.Dispose__Instance__(Of win_New2DSection)(Me.m_win_New2DSection)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern, cached in m_win_OtherData_Images_EditData.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Images_EditData() As win_OtherData_Images_EditData
                Get
                    ' The assignment writes back whatever the helper returns: the existing window,
                    ' or a new one when the field was Nothing.
                    Me.m_win_OtherData_Images_EditData = Create__Instance__(Of win_OtherData_Images_EditData)(Me.m_win_OtherData_Images_EditData)
                    Return Me.m_win_OtherData_Images_EditData
                End Get
                Set(ByVal value As win_OtherData_Images_EditData)
                    ' Trace: cached Nothing, value Nothing: returns, and nothing is created.
                    If value Is Me.m_win_OtherData_Images_EditData Then Return
                    ' Reached only when a non-Nothing window other than the cached one is
                    ' assigned.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_OtherData_Images_EditData)(Me.m_win_OtherData_Images_EditData)
                End Set
            End Property

            ''' <summary>
            ''' A win_OtherData_Images_EditItem constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Images_EditItem() As win_OtherData_Images_EditItem
                Get
                    ' While this window's constructor runs, its type is recorded in the per-thread
                    ' in-progress table.
                    Me.m_win_OtherData_Images_EditItem = Create__Instance__(Of win_OtherData_Images_EditItem)(Me.m_win_OtherData_Images_EditItem)
                    ' Returns the cached win_OtherData_Images_EditItem for this thread's
                    ' MyWindows.
                    Return Me.m_win_OtherData_Images_EditItem
                End Get
                Set(ByVal value As win_OtherData_Images_EditItem)
                    If value Is Me.m_win_OtherData_Images_EditItem Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is dropped from the cache without Close, so an open one stays
                    ' open.
                    Me.Dispose__Instance__(Of win_OtherData_Images_EditItem)(Me.m_win_OtherData_Images_EditItem)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read for this thread's MyWindows; other threads get their own
            ''' win_OtherData_Tectonic_EditData.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Tectonic_EditData() As win_OtherData_Tectonic_EditData
                Get
                    ' Evaluating this getter, even from a debugger, can construct the window when
                    ' nothing is cached.
                    Me.m_win_OtherData_Tectonic_EditData = Create__Instance__(Of win_OtherData_Tectonic_EditData)(Me.m_win_OtherData_Tectonic_EditData)
                    Return Me.m_win_OtherData_Tectonic_EditData
                End Get
                Set(ByVal value As win_OtherData_Tectonic_EditData)
                    ' Assigning the cached object back to the property is accepted without change.
                    If value Is Me.m_win_OtherData_Tectonic_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The next read after this constructs a new win_OtherData_Tectonic_EditData.
                    Me.Dispose__Instance__(Of win_OtherData_Tectonic_EditData)(Me.m_win_OtherData_Tectonic_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached win_OtherData_Tectonic_ImportData
            ''' throws ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Tectonic_ImportData() As win_OtherData_Tectonic_ImportData
                Get
                    ' An exception from the constructor leaves the field Nothing, so a later read
                    ' tries again.
                    Me.m_win_OtherData_Tectonic_ImportData = Create__Instance__(Of win_OtherData_Tectonic_ImportData)(Me.m_win_OtherData_Tectonic_ImportData)
                    Return Me.m_win_OtherData_Tectonic_ImportData
                End Get
                Set(ByVal value As win_OtherData_Tectonic_ImportData)
                    ' Trace: cached I, value Nothing: falls through both checks to the clear.
                    If value Is Me.m_win_OtherData_Tectonic_ImportData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Passing ByRef lets the helper set this very field to Nothing.
                    Me.Dispose__Instance__(Of win_OtherData_Tectonic_ImportData)(Me.m_win_OtherData_Tectonic_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same win_OtherData_Tectonic_Properties on every read until Nothing is
            ''' assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Tectonic_Properties() As win_OtherData_Tectonic_Properties
                Get
                    ' First read stores a new win_OtherData_Tectonic_Properties. Later reads
                    ' return it, whether or not it has been closed.
                    Me.m_win_OtherData_Tectonic_Properties = Create__Instance__(Of win_OtherData_Tectonic_Properties)(Me.m_win_OtherData_Tectonic_Properties)
                    Return Me.m_win_OtherData_Tectonic_Properties
                End Get
                Set(ByVal value As win_OtherData_Tectonic_Properties)
                    ' Only the same reference, or Nothing when nothing is cached, is treated as no
                    ' change.
                    If value Is Me.m_win_OtherData_Tectonic_Properties Then Return
                    ' The field is untouched when this throws.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_OtherData_Tectonic_Properties)(Me.m_win_OtherData_Tectonic_Properties)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached win_OtherData_Text_Edit_Icon without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Text_Edit_Icon() As win_OtherData_Text_Edit_Icon
                Get
                    ' The getter takes no lock; each thread's own MyWindows keeps the field on a
                    ' single thread.
                    Me.m_win_OtherData_Text_Edit_Icon = Create__Instance__(Of win_OtherData_Text_Edit_Icon)(Me.m_win_OtherData_Text_Edit_Icon)
                    ' Callers that keep this reference are not affected when the cache is later
                    ' cleared.
                    Return Me.m_win_OtherData_Text_Edit_Icon
                End Get
                Set(ByVal value As win_OtherData_Text_Edit_Icon)
                    ' Trace: cached C, value C: returns, and the cached window stays.
                    If value Is Me.m_win_OtherData_Text_Edit_Icon Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_OtherData_Text_Edit_Icon)(Me.m_win_OtherData_Text_Edit_Icon)
                End Set
            End Property

            ''' <summary>
            ''' Reading m_win_OtherData_Text_EditData directly gives Nothing until this property has
            ''' been read once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Text_EditData() As win_OtherData_Text_EditData
                Get
                    ' On the first read the constructor runs inside the helper, before this
                    ' assignment stores its result.
                    Me.m_win_OtherData_Text_EditData = Create__Instance__(Of win_OtherData_Text_EditData)(Me.m_win_OtherData_Text_EditData)
                    Return Me.m_win_OtherData_Text_EditData
                End Get
                Set(ByVal value As win_OtherData_Text_EditData)
                    ' Writing back the value just read succeeds because this identity test
                    ' precedes the throw.
                    If value Is Me.m_win_OtherData_Text_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next read builds a new win_OtherData_Text_EditData.
                    Me.Dispose__Instance__(Of win_OtherData_Text_EditData)(Me.m_win_OtherData_Text_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern for win_OtherData_Text_EditItem; assignment accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_Text_EditItem() As win_OtherData_Text_EditItem
                Get
                    ' A recursive read from the win_OtherData_Text_EditItem constructor throws
                    ' InvalidOperationException from the helper.
                    Me.m_win_OtherData_Text_EditItem = Create__Instance__(Of win_OtherData_Text_EditItem)(Me.m_win_OtherData_Text_EditItem)
                    ' Returns the object now stored in m_win_OtherData_Text_EditItem.
                    Return Me.m_win_OtherData_Text_EditItem
                End Get
                Set(ByVal value As win_OtherData_Text_EditItem)
                    If value Is Me.m_win_OtherData_Text_EditItem Then Return
                    ' Trace: nothing cached, value a new window: throws, and the cache stays
                    ' empty.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_OtherData_Text_EditItem)(Me.m_win_OtherData_Text_EditItem)
                End Set
            End Property

            ''' <summary>
            ''' The win_OtherData_TimeSeries_EditData constructor runs inside this getter on first
            ''' read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_OtherData_TimeSeries_EditData() As win_OtherData_TimeSeries_EditData
                Get
                    ' Once stored, the window is returned on every read, including after it has
                    ' been closed.
                    Me.m_win_OtherData_TimeSeries_EditData = Create__Instance__(Of win_OtherData_TimeSeries_EditData)(Me.m_win_OtherData_TimeSeries_EditData)
                    Return Me.m_win_OtherData_TimeSeries_EditData
                End Get
                Set(ByVal value As win_OtherData_TimeSeries_EditData)
                    ' Assigning Nothing over an empty field ends here, with no construction and no
                    ' clearing.
                    If value Is Me.m_win_OtherData_TimeSeries_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clears the field only. The window object and anything it holds are left
                    ' alone.
                    Me.Dispose__Instance__(Of win_OtherData_TimeSeries_EditData)(Me.m_win_OtherData_TimeSeries_EditData)
                End Set
            End Property

            ''' <summary>
            ''' One Win_Plotter_Add_GeologicalScheme per thread's MyWindows, created on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_GeologicalScheme() As Win_Plotter_Add_GeologicalScheme
                Get
                    ' If the constructor throws, the field keeps Nothing and the exception reaches
                    ' the reader of this property.
                    Me.m_Win_Plotter_Add_GeologicalScheme = Create__Instance__(Of Win_Plotter_Add_GeologicalScheme)(Me.m_Win_Plotter_Add_GeologicalScheme)
                    Return Me.m_Win_Plotter_Add_GeologicalScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_GeologicalScheme)
                    ' Trace: cached G, value G: returns without change.
                    If value Is Me.m_Win_Plotter_Add_GeologicalScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Reading Win_Plotter_Add_GeologicalScheme after this constructs a fresh
                    ' window.
                    Me.Dispose__Instance__(Of Win_Plotter_Add_GeologicalScheme)(Me.m_Win_Plotter_Add_GeologicalScheme)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same Win_Plotter_Add_HeatMapScheme on every read until Nothing is
            ''' assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_HeatMapScheme() As Win_Plotter_Add_HeatMapScheme
                Get
                    ' Evaluating this in a debugger watch can run the
                    ' Win_Plotter_Add_HeatMapScheme constructor as a side effect.
                    Me.m_Win_Plotter_Add_HeatMapScheme = Create__Instance__(Of Win_Plotter_Add_HeatMapScheme)(Me.m_Win_Plotter_Add_HeatMapScheme)
                    Return Me.m_Win_Plotter_Add_HeatMapScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_HeatMapScheme)
                    ' Identity, not value equality, decides whether the assignment is accepted as
                    ' unchanged.
                    If value Is Me.m_Win_Plotter_Add_HeatMapScheme Then Return
                    ' Reached only for a foreign non-Nothing window, and the cache keeps its
                    ' current value.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Plotter_Add_HeatMapScheme)(Me.m_Win_Plotter_Add_HeatMapScheme)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached Win_Plotter_Add_ImagesScheme throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_ImagesScheme() As Win_Plotter_Add_ImagesScheme
                Get
                    ' First read: field Nothing, helper constructs, this line stores. Second read:
                    ' helper returns the field unchanged.
                    Me.m_Win_Plotter_Add_ImagesScheme = Create__Instance__(Of Win_Plotter_Add_ImagesScheme)(Me.m_Win_Plotter_Add_ImagesScheme)
                    Return Me.m_Win_Plotter_Add_ImagesScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_ImagesScheme)
                    ' Trace: cached I, value Nothing: passes both checks and clears on the next
                    ' lines.
                    If value Is Me.m_Win_Plotter_Add_ImagesScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, the field is Nothing and the next read rebuilds the window.
                    Me.Dispose__Instance__(Of Win_Plotter_Add_ImagesScheme)(Me.m_Win_Plotter_Add_ImagesScheme)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached Win_Plotter_Add_NumericPlotScheme without closing
            ''' it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_NumericPlotScheme() As Win_Plotter_Add_NumericPlotScheme
                Get
                    ' If this window's constructor reads a different window property, that one is
                    ' built normally while this one is marked in progress.
                    Me.m_Win_Plotter_Add_NumericPlotScheme = Create__Instance__(Of Win_Plotter_Add_NumericPlotScheme)(Me.m_Win_Plotter_Add_NumericPlotScheme)
                    ' Returns the cached Win_Plotter_Add_NumericPlotScheme, unchanged until a
                    ' reset.
                    Return Me.m_Win_Plotter_Add_NumericPlotScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_NumericPlotScheme)
                    ' Writing back the current value returns here instead of throwing.
                    If value Is Me.m_Win_Plotter_Add_NumericPlotScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Plotter_Add_NumericPlotScheme)(Me.m_Win_Plotter_Add_NumericPlotScheme)
                End Set
            End Property

            ''' <summary>
            ''' Built lazily; an exception from the Win_Plotter_Add_TechnicalScheme constructor
            ''' leaves the field Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_TechnicalScheme() As Win_Plotter_Add_TechnicalScheme
                Get
                    ' The getter takes no lock; the per-thread MyWindows keeps this field on one
                    ' thread.
                    Me.m_Win_Plotter_Add_TechnicalScheme = Create__Instance__(Of Win_Plotter_Add_TechnicalScheme)(Me.m_Win_Plotter_Add_TechnicalScheme)
                    Return Me.m_Win_Plotter_Add_TechnicalScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_TechnicalScheme)
                    If value Is Me.m_Win_Plotter_Add_TechnicalScheme Then Return
                    ' Trace: nothing cached, value a new window: throws, and nothing is stored.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The dropped window is not closed, so it can stay on screen after this.
                    Me.Dispose__Instance__(Of Win_Plotter_Add_TechnicalScheme)(Me.m_Win_Plotter_Add_TechnicalScheme)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern, cached in m_Win_Plotter_Add_TectonicalScheme.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_TectonicalScheme() As Win_Plotter_Add_TectonicalScheme
                Get
                    ' After a reset to Nothing, this line stores a newly built
                    ' Win_Plotter_Add_TectonicalScheme on the next read.
                    Me.m_Win_Plotter_Add_TectonicalScheme = Create__Instance__(Of Win_Plotter_Add_TectonicalScheme)(Me.m_Win_Plotter_Add_TectonicalScheme)
                    Return Me.m_Win_Plotter_Add_TectonicalScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_TectonicalScheme)
                    ' Only the exact cached reference counts as the same value.
                    If value Is Me.m_Win_Plotter_Add_TectonicalScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, the next read constructs the window again.
                    Me.Dispose__Instance__(Of Win_Plotter_Add_TectonicalScheme)(Me.m_Win_Plotter_Add_TectonicalScheme)
                End Set
            End Property

            ''' <summary>
            ''' A Win_Plotter_Add_TextScheme constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_TextScheme() As Win_Plotter_Add_TextScheme
                Get
                    ' The in-progress mark for Win_Plotter_Add_TextScheme is removed in the
                    ' helper's Finally, so a failed construction does not block later reads.
                    Me.m_Win_Plotter_Add_TextScheme = Create__Instance__(Of Win_Plotter_Add_TextScheme)(Me.m_Win_Plotter_Add_TextScheme)
                    ' Returns the object cached for this thread's MyWindows.
                    Return Me.m_Win_Plotter_Add_TextScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_TextScheme)
                    ' Trace: cached T, value T: no-op.
                    If value Is Me.m_Win_Plotter_Add_TextScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Plotter_Add_TextScheme)(Me.m_Win_Plotter_Add_TextScheme)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same Win_Plotter_Add_TimeSeriesScheme on every read until Nothing is
            ''' assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_Add_TimeSeriesScheme() As Win_Plotter_Add_TimeSeriesScheme
                Get
                    ' A closed Win_Plotter_Add_TimeSeriesScheme is still returned from here.
                    ' Assign Nothing first to get a new one.
                    Me.m_Win_Plotter_Add_TimeSeriesScheme = Create__Instance__(Of Win_Plotter_Add_TimeSeriesScheme)(Me.m_Win_Plotter_Add_TimeSeriesScheme)
                    Return Me.m_Win_Plotter_Add_TimeSeriesScheme
                End Get
                Set(ByVal value As Win_Plotter_Add_TimeSeriesScheme)
                    ' Nothing assigned over an empty field returns here without effect.
                    If value Is Me.m_Win_Plotter_Add_TimeSeriesScheme Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Empties the field through ByRef, and the window object itself is untouched.
                    Me.Dispose__Instance__(Of Win_Plotter_Add_TimeSeriesScheme)(Me.m_Win_Plotter_Add_TimeSeriesScheme)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned; a win_Plotter_AddNew built elsewhere is rejected.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_Plotter_AddNew() As win_Plotter_AddNew
                Get
                    ' Evaluating this getter can construct win_Plotter_AddNew when nothing is
                    ' cached yet.
                    Me.m_win_Plotter_AddNew = Create__Instance__(Of win_Plotter_AddNew)(Me.m_win_Plotter_AddNew)
                    Return Me.m_win_Plotter_AddNew
                End Get
                Set(ByVal value As win_Plotter_AddNew)
                    ' Trace: cached A, value Nothing: falls through to the clear.
                    If value Is Me.m_win_Plotter_AddNew Then Return
                    ' Reached only for a non-Nothing value other than the cached one. The field is
                    ' unchanged.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_Plotter_AddNew)(Me.m_win_Plotter_AddNew)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read and kept in m_Win_Plotter_DataSources for the calling thread
            ''' only.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_DataSources() As Win_Plotter_DataSources
                Get
                    ' The constructor runs on the thread that reads this, inside the helper,
                    ' before the field is written.
                    Me.m_Win_Plotter_DataSources = Create__Instance__(Of Win_Plotter_DataSources)(Me.m_Win_Plotter_DataSources)
                    Return Me.m_Win_Plotter_DataSources
                End Get
                Set(ByVal value As Win_Plotter_DataSources)
                    ' Writing back the same Win_Plotter_DataSources is accepted silently.
                    If value Is Me.m_Win_Plotter_DataSources Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The next read after this rebuilds Win_Plotter_DataSources through its
                    ' constructor.
                    Me.Dispose__Instance__(Of Win_Plotter_DataSources)(Me.m_Win_Plotter_DataSources)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached Win_Plotter_DeleteSelectedScheme without closing
            ''' it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_DeleteSelectedScheme() As Win_Plotter_DeleteSelectedScheme
                Get
                    ' On later reads the helper hands back the cached object, so no constructor
                    ' runs.
                    Me.m_Win_Plotter_DeleteSelectedScheme = Create__Instance__(Of Win_Plotter_DeleteSelectedScheme)(Me.m_Win_Plotter_DeleteSelectedScheme)
                    Return Me.m_Win_Plotter_DeleteSelectedScheme
                End Get
                Set(ByVal value As Win_Plotter_DeleteSelectedScheme)
                    ' Identity decides here: another instance, even of the same type and content,
                    ' goes to the throw.
                    If value Is Me.m_Win_Plotter_DeleteSelectedScheme Then Return
                    ' Trace: nothing cached, value a new window: throws, and the field stays
                    ' Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Plotter_DeleteSelectedScheme)(Me.m_Win_Plotter_DeleteSelectedScheme)
                End Set
            End Property

            ''' <summary>
            ''' The Win_Plotter_MapProperties constructor runs inside this getter on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Plotter_MapProperties() As Win_Plotter_MapProperties
                Get
                    ' An exception from the Win_Plotter_MapProperties constructor leaves the field
                    ' Nothing, and the next read retries.
                    Me.m_Win_Plotter_MapProperties = Create__Instance__(Of Win_Plotter_MapProperties)(Me.m_Win_Plotter_MapProperties)
                    ' The returned reference stays valid for the caller even after the property is
                    ' reset.
                    Return Me.m_Win_Plotter_MapProperties
                End Get
                Set(ByVal value As Win_Plotter_MapProperties)
                    ' Trace: cached M, value M: returns without change.
                    If value Is Me.m_Win_Plotter_MapProperties Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_Plotter_MapProperties)(Me.m_Win_Plotter_MapProperties)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern for win_PoinDataSum_EditData; assignment accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_PoinDataSum_EditData() As win_PoinDataSum_EditData
                Get
                    ' The getter takes no lock; each thread reaching My.Windows has its own
                    ' MyWindows and so its own field.
                    Me.m_win_PoinDataSum_EditData = Create__Instance__(Of win_PoinDataSum_EditData)(Me.m_win_PoinDataSum_EditData)
                    Return Me.m_win_PoinDataSum_EditData
                End Get
                Set(ByVal value As win_PoinDataSum_EditData)
                    ' Because this check precedes the throw, assigning the current value back
                    ' never raises an exception.
                    If value Is Me.m_win_PoinDataSum_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next read constructs a new win_PoinDataSum_EditData.
                    Me.Dispose__Instance__(Of win_PoinDataSum_EditData)(Me.m_win_PoinDataSum_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same win_PointData_EditData on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_PointData_EditData() As win_PointData_EditData
                Get
                    ' First read stores a new win_PointData_EditData. Every later read returns
                    ' that same object until a reset.
                    Me.m_win_PointData_EditData = Create__Instance__(Of win_PointData_EditData)(Me.m_win_PointData_EditData)
                    Return Me.m_win_PointData_EditData
                End Get
                Set(ByVal value As win_PointData_EditData)
                    ' Trace: cached E, value Nothing: clears; cached E, value E: returns.
                    If value Is Me.m_win_PointData_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is not closed here, only forgotten by the cache.
                    Me.Dispose__Instance__(Of win_PointData_EditData)(Me.m_win_PointData_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached win_PointData_Import_Data throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_PointData_Import_Data() As win_PointData_Import_Data
                Get
                    ' A read of this property from inside its own constructor is refused by the
                    ' helper with InvalidOperationException.
                    Me.m_win_PointData_Import_Data = Create__Instance__(Of win_PointData_Import_Data)(Me.m_win_PointData_Import_Data)
                    ' Returns the object the field now holds.
                    Return Me.m_win_PointData_Import_Data
                End Get
                Set(ByVal value As win_PointData_Import_Data)
                    If value Is Me.m_win_PointData_Import_Data Then Return
                    ' Rejecting here keeps windows built elsewhere out of the cache, and the field
                    ' keeps its value.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_PointData_Import_Data)(Me.m_win_PointData_Import_Data)
                End Set
            End Property

            ''' <summary>
            ''' Reading m_win_PointDataSum_ImportData directly gives Nothing until this property has
            ''' been read once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_PointDataSum_ImportData() As win_PointDataSum_ImportData
                Get
                    ' Evaluating this in a debugger watch can construct
                    ' win_PointDataSum_ImportData as a side effect.
                    Me.m_win_PointDataSum_ImportData = Create__Instance__(Of win_PointDataSum_ImportData)(Me.m_win_PointDataSum_ImportData)
                    Return Me.m_win_PointDataSum_ImportData
                End Get
                Set(ByVal value As win_PointDataSum_ImportData)
                    ' Nothing assigned over an empty field ends here, with nothing built.
                    If value Is Me.m_win_PointDataSum_ImportData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, the next read builds a fresh window.
                    Me.Dispose__Instance__(Of win_PointDataSum_ImportData)(Me.m_win_PointDataSum_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' One Win_PointPosition per thread's MyWindows, created on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_PointPosition() As Win_PointPosition
                Get
                    ' If the Win_PointPosition constructor throws, the field stays Nothing and the
                    ' next read tries again.
                    Me.m_Win_PointPosition = Create__Instance__(Of Win_PointPosition)(Me.m_Win_PointPosition)
                    Return Me.m_Win_PointPosition
                End Get
                Set(ByVal value As Win_PointPosition)
                    ' Trace: cached P, value P: accepted as unchanged.
                    If value Is Me.m_Win_PointPosition Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Empties the field through ByRef, and any caller's reference to the old
                    ' window stays valid.
                    Me.Dispose__Instance__(Of Win_PointPosition)(Me.m_Win_PointPosition)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached win_RangeData_EditData without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_RangeData_EditData() As win_RangeData_EditData
                Get
                    ' Second and later reads return the stored window without calling any
                    ' constructor.
                    Me.m_win_RangeData_EditData = Create__Instance__(Of win_RangeData_EditData)(Me.m_win_RangeData_EditData)
                    Return Me.m_win_RangeData_EditData
                End Get
                Set(ByVal value As win_RangeData_EditData)
                    ' Only the cached reference itself passes as unchanged.
                    If value Is Me.m_win_RangeData_EditData Then Return
                    ' Trace: cached R, value another instance: throws, and R stays cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_RangeData_EditData)(Me.m_win_RangeData_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Built lazily; an exception from the win_RangeData_ImportData constructor leaves the
            ''' field Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_RangeData_ImportData() As win_RangeData_ImportData
                Get
                    ' The constructor runs inside the helper while the type is marked in progress
                    ' for this thread.
                    Me.m_win_RangeData_ImportData = Create__Instance__(Of win_RangeData_ImportData)(Me.m_win_RangeData_ImportData)
                    ' Returns the cached win_RangeData_ImportData.
                    Return Me.m_win_RangeData_ImportData
                End Get
                Set(ByVal value As win_RangeData_ImportData)
                    If value Is Me.m_win_RangeData_ImportData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, reading the property constructs a new instance.
                    Me.Dispose__Instance__(Of win_RangeData_ImportData)(Me.m_win_RangeData_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same win_RangeSumData_EditData on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_RangeSumData_EditData() As win_RangeSumData_EditData
                Get
                    ' A closed win_RangeSumData_EditData is still returned until Nothing is
                    ' assigned.
                    Me.m_win_RangeSumData_EditData = Create__Instance__(Of win_RangeSumData_EditData)(Me.m_win_RangeSumData_EditData)
                    Return Me.m_win_RangeSumData_EditData
                End Get
                Set(ByVal value As win_RangeSumData_EditData)
                    ' Trace: nothing cached, value Nothing: returns here.
                    If value Is Me.m_win_RangeSumData_EditData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clears only the field. The window keeps its state while referenced
                    ' elsewhere.
                    Me.Dispose__Instance__(Of win_RangeSumData_EditData)(Me.m_win_RangeSumData_EditData)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned; a win_RangeSumData_ImportData built elsewhere is
            ''' rejected.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_RangeSumData_ImportData() As win_RangeSumData_ImportData
                Get
                    ' The getter takes no lock and depends on each thread having its own
                    ' MyWindows.
                    Me.m_win_RangeSumData_ImportData = Create__Instance__(Of win_RangeSumData_ImportData)(Me.m_win_RangeSumData_ImportData)
                    Return Me.m_win_RangeSumData_ImportData
                End Get
                Set(ByVal value As win_RangeSumData_ImportData)
                    ' Writing back the current value is a no-op because of this early return.
                    If value Is Me.m_win_RangeSumData_ImportData Then Return
                    ' Reached only for a non-Nothing value different from the cached one.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_RangeSumData_ImportData)(Me.m_win_RangeSumData_ImportData)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern, cached in m_Win_SelectLayer.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_SelectLayer() As Win_SelectLayer
                Get
                    ' First read: New Win_SelectLayer() runs and the result is stored. Later reads
                    ' return it unchanged.
                    Me.m_Win_SelectLayer = Create__Instance__(Of Win_SelectLayer)(Me.m_Win_SelectLayer)
                    Return Me.m_Win_SelectLayer
                End Get
                Set(ByVal value As Win_SelectLayer)
                    ' Identity check: the cached window passes, and any other non-Nothing window
                    ' is rejected below.
                    If value Is Me.m_Win_SelectLayer Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The following read of Win_SelectLayer will construct a new one.
                    Me.Dispose__Instance__(Of Win_SelectLayer)(Me.m_Win_SelectLayer)
                End Set
            End Property

            ''' <summary>
            ''' A Win_SetWellGeology constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_SetWellGeology() As Win_SetWellGeology
                Get
                    ' The in-progress mark set by the helper is cleared even if the
                    ' Win_SetWellGeology constructor throws, so later reads can retry.
                    Me.m_Win_SetWellGeology = Create__Instance__(Of Win_SetWellGeology)(Me.m_Win_SetWellGeology)
                    ' Returns the field as just assigned.
                    Return Me.m_Win_SetWellGeology
                End Get
                Set(ByVal value As Win_SetWellGeology)
                    ' Trace: cached G, value Nothing: falls through to the clear.
                    If value Is Me.m_Win_SetWellGeology Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of Win_SetWellGeology)(Me.m_Win_SetWellGeology)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read for this thread's MyWindows; other threads get their own
            ''' win_TechnicalData_AddPiezometer.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_TechnicalData_AddPiezometer() As win_TechnicalData_AddPiezometer
                Get
                    ' Evaluating this property in a debugger can construct the window when the
                    ' field is still Nothing.
                    Me.m_win_TechnicalData_AddPiezometer = Create__Instance__(Of win_TechnicalData_AddPiezometer)(Me.m_win_TechnicalData_AddPiezometer)
                    Return Me.m_win_TechnicalData_AddPiezometer
                End Get
                Set(ByVal value As win_TechnicalData_AddPiezometer)
                    ' Assigning the cached object back is accepted without change.
                    If value Is Me.m_win_TechnicalData_AddPiezometer Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next read constructs a new
                    ' win_TechnicalData_AddPiezometer.
                    Me.Dispose__Instance__(Of win_TechnicalData_AddPiezometer)(Me.m_win_TechnicalData_AddPiezometer)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached win_TechnicalData_AddWellDiameter
            ''' throws ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_TechnicalData_AddWellDiameter() As win_TechnicalData_AddWellDiameter
                Get
                    ' If the constructor throws, the exception reaches the reader and the field
                    ' stays Nothing.
                    Me.m_win_TechnicalData_AddWellDiameter = Create__Instance__(Of win_TechnicalData_AddWellDiameter)(Me.m_win_TechnicalData_AddWellDiameter)
                    Return Me.m_win_TechnicalData_AddWellDiameter
                End Get
                Set(ByVal value As win_TechnicalData_AddWellDiameter)
                    ' Trace: cached D, value D: returns.
                    If value Is Me.m_win_TechnicalData_AddWellDiameter Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is forgotten by the cache but not closed.
                    Me.Dispose__Instance__(Of win_TechnicalData_AddWellDiameter)(Me.m_win_TechnicalData_AddWellDiameter)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same win_TechnicalData_GWLevel on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_TechnicalData_GWLevel() As win_TechnicalData_GWLevel
                Get
                    ' On later reads the helper returns the stored win_TechnicalData_GWLevel
                    ' without construction.
                    Me.m_win_TechnicalData_GWLevel = Create__Instance__(Of win_TechnicalData_GWLevel)(Me.m_win_TechnicalData_GWLevel)
                    Return Me.m_win_TechnicalData_GWLevel
                End Get
                Set(ByVal value As win_TechnicalData_GWLevel)
                    ' Only reference identity with the cached value, or Nothing over Nothing, is
                    ' treated as no change.
                    If value Is Me.m_win_TechnicalData_GWLevel Then Return
                    ' Trace: nothing cached, value a new window: throws, and nothing is stored.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_TechnicalData_GWLevel)(Me.m_win_TechnicalData_GWLevel)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached win_TechnicalScheme_Edit without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_TechnicalScheme_Edit() As win_TechnicalScheme_Edit
                Get
                    ' After a reset, this line stores a newly constructed win_TechnicalScheme_Edit
                    ' on the next read.
                    Me.m_win_TechnicalScheme_Edit = Create__Instance__(Of win_TechnicalScheme_Edit)(Me.m_win_TechnicalScheme_Edit)
                    Return Me.m_win_TechnicalScheme_Edit
                End Get
                Set(ByVal value As win_TechnicalScheme_Edit)
                    ' Writing back the current value returns here without an exception.
                    If value Is Me.m_win_TechnicalScheme_Edit Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Empties the field through ByRef, and the window object is untouched.
                    Me.Dispose__Instance__(Of win_TechnicalScheme_Edit)(Me.m_win_TechnicalScheme_Edit)
                End Set
            End Property

            ''' <summary>
            ''' The Win_Wells_AddMultiple constructor runs inside this getter on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_Wells_AddMultiple() As Win_Wells_AddMultiple
                Get
                    ' The getter takes no lock; the field is reached only through this thread's
                    ' MyWindows.
                    Me.m_Win_Wells_AddMultiple = Create__Instance__(Of Win_Wells_AddMultiple)(Me.m_Win_Wells_AddMultiple)
                    Return Me.m_Win_Wells_AddMultiple
                End Get
                Set(ByVal value As Win_Wells_AddMultiple)
                    ' Trace: cached W, value Nothing: both tests fail, and the field is cleared
                    ' next.
                    If value Is Me.m_Win_Wells_AddMultiple Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, reading Win_Wells_AddMultiple rebuilds it.
                    Me.Dispose__Instance__(Of Win_Wells_AddMultiple)(Me.m_Win_Wells_AddMultiple)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern for win_Wells_AddMultiple_Paste; assignment accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property win_Wells_AddMultiple_Paste() As win_Wells_AddMultiple_Paste
                Get
                    ' If this window's constructor reads a different window property, that window
                    ' is built normally during construction.
                    Me.m_win_Wells_AddMultiple_Paste = Create__Instance__(Of win_Wells_AddMultiple_Paste)(Me.m_win_Wells_AddMultiple_Paste)
                    ' Returns the cached win_Wells_AddMultiple_Paste.
                    Return Me.m_win_Wells_AddMultiple_Paste
                End Get
                Set(ByVal value As win_Wells_AddMultiple_Paste)
                    If value Is Me.m_win_Wells_AddMultiple_Paste Then Return
                    ' A window built elsewhere is rejected here, and the field is unchanged.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of win_Wells_AddMultiple_Paste)(Me.m_win_Wells_AddMultiple_Paste)
                End Set
            End Property

            ''' <summary>
            ''' One Win_WellsMap_Provider per thread's MyWindows, created on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Win_WellsMap_Provider() As Win_WellsMap_Provider
                Get
                    ' Evaluating this in a debugger watch can run the Win_WellsMap_Provider
                    ' constructor.
                    Me.m_Win_WellsMap_Provider = Create__Instance__(Of Win_WellsMap_Provider)(Me.m_Win_WellsMap_Provider)
                    Return Me.m_Win_WellsMap_Provider
                End Get
                Set(ByVal value As Win_WellsMap_Provider)
                    ' Trace: cached P, value P: no-op.
                    If value Is Me.m_Win_WellsMap_Provider Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, the next read constructs a new Win_WellsMap_Provider.
                    Me.Dispose__Instance__(Of Win_WellsMap_Provider)(Me.m_Win_WellsMap_Provider)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same WinAlignment on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinAlignment() As WinAlignment
                Get
                    ' An exception from the WinAlignment constructor propagates from here and
                    ' leaves the field Nothing.
                    Me.m_WinAlignment = Create__Instance__(Of WinAlignment)(Me.m_WinAlignment)
                    Return Me.m_WinAlignment
                End Get
                Set(ByVal value As WinAlignment)
                    ' Identity, not Equals, decides whether the value counts as unchanged.
                    If value Is Me.m_WinAlignment Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clears the field only, without closing the window.
                    Me.Dispose__Instance__(Of WinAlignment)(Me.m_WinAlignment)
                End Set
            End Property

            ''' <summary>
            ''' Reading m_WinBodyColumnDefinition directly gives Nothing until this property has
            ''' been read once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinBodyColumnDefinition() As WinBodyColumnDefinition
                Get
                    ' First read builds and stores the window. Later reads return the stored
                    ' object unchanged.
                    Me.m_WinBodyColumnDefinition = Create__Instance__(Of WinBodyColumnDefinition)(Me.m_WinBodyColumnDefinition)
                    Return Me.m_WinBodyColumnDefinition
                End Get
                Set(ByVal value As WinBodyColumnDefinition)
                    ' Trace: nothing cached, value Nothing: returns here.
                    If value Is Me.m_WinBodyColumnDefinition Then Return
                    ' Reached only for a non-Nothing value other than the cached one. The field
                    ' keeps its value.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinBodyColumnDefinition)(Me.m_WinBodyColumnDefinition)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached WinBodyColumnWidth throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinBodyColumnWidth() As WinBodyColumnWidth
                Get
                    ' A recursive read from the WinBodyColumnWidth constructor throws
                    ' InvalidOperationException from the helper.
                    Me.m_WinBodyColumnWidth = Create__Instance__(Of WinBodyColumnWidth)(Me.m_WinBodyColumnWidth)
                    ' Returns the object now stored in m_WinBodyColumnWidth.
                    Return Me.m_WinBodyColumnWidth
                End Get
                Set(ByVal value As WinBodyColumnWidth)
                    If value Is Me.m_WinBodyColumnWidth Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, the next read creates a fresh WinBodyColumnWidth.
                    Me.Dispose__Instance__(Of WinBodyColumnWidth)(Me.m_WinBodyColumnWidth)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached WinChartAddAreaData without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddAreaData() As WinChartAddAreaData
                Get
                    ' A closed WinChartAddAreaData is still returned from here until the property
                    ' is set to Nothing.
                    Me.m_WinChartAddAreaData = Create__Instance__(Of WinChartAddAreaData)(Me.m_WinChartAddAreaData)
                    Return Me.m_WinChartAddAreaData
                End Get
                Set(ByVal value As WinChartAddAreaData)
                    ' Writing back the cached value passes this test and changes nothing.
                    If value Is Me.m_WinChartAddAreaData Then Return
                    ' Trace: cached A, value another instance: throws, and A stays cached.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinChartAddAreaData)(Me.m_WinChartAddAreaData)
                End Set
            End Property

            ''' <summary>
            ''' Built lazily; an exception from the WinChartAddPointData constructor leaves the
            ''' field Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddPointData() As WinChartAddPointData
                Get
                    ' The getter takes no lock; each thread has its own MyWindows and so its own
                    ' field.
                    Me.m_WinChartAddPointData = Create__Instance__(Of WinChartAddPointData)(Me.m_WinChartAddPointData)
                    Return Me.m_WinChartAddPointData
                End Get
                Set(ByVal value As WinChartAddPointData)
                    ' Trace: cached P, value Nothing: falls through to the clear.
                    If value Is Me.m_WinChartAddPointData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is forgotten here but not closed.
                    Me.Dispose__Instance__(Of WinChartAddPointData)(Me.m_WinChartAddPointData)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern, cached in m_WinChartAddRangeData.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddRangeData() As WinChartAddRangeData
                Get
                    ' Later reads hand back the cached WinChartAddRangeData without running its
                    ' constructor.
                    Me.m_WinChartAddRangeData = Create__Instance__(Of WinChartAddRangeData)(Me.m_WinChartAddRangeData)
                    Return Me.m_WinChartAddRangeData
                End Get
                Set(ByVal value As WinChartAddRangeData)
                    ' Only the cached reference itself, or Nothing over an empty field, is
                    ' accepted as no change.
                    If value Is Me.m_WinChartAddRangeData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next read builds a new WinChartAddRangeData.
                    Me.Dispose__Instance__(Of WinChartAddRangeData)(Me.m_WinChartAddRangeData)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same WinChartAddRangeSumData on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddRangeSumData() As WinChartAddRangeSumData
                Get
                    ' Evaluating this getter in a debugger can construct the window as a side
                    ' effect.
                    Me.m_WinChartAddRangeSumData = Create__Instance__(Of WinChartAddRangeSumData)(Me.m_WinChartAddRangeSumData)
                    ' A caller's copy of this reference survives a later reset of the property.
                    Return Me.m_WinChartAddRangeSumData
                End Get
                Set(ByVal value As WinChartAddRangeSumData)
                    If value Is Me.m_WinChartAddRangeSumData Then Return
                    ' Trace: nothing cached, value a new window: throws, and the field stays
                    ' Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinChartAddRangeSumData)(Me.m_WinChartAddRangeSumData)
                End Set
            End Property

            ''' <summary>
            ''' Only Nothing may be assigned; a WinChartAddSumAreaData built elsewhere is rejected.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddSumAreaData() As WinChartAddSumAreaData
                Get
                    ' If the WinChartAddSumAreaData constructor throws, the field stays Nothing
                    ' and the next read retries.
                    Me.m_WinChartAddSumAreaData = Create__Instance__(Of WinChartAddSumAreaData)(Me.m_WinChartAddSumAreaData)
                    Return Me.m_WinChartAddSumAreaData
                End Get
                Set(ByVal value As WinChartAddSumAreaData)
                    ' Writing back the current value ends here without error.
                    If value Is Me.m_WinChartAddSumAreaData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Empties the field through ByRef, and the window itself is untouched.
                    Me.Dispose__Instance__(Of WinChartAddSumAreaData)(Me.m_WinChartAddSumAreaData)
                End Set
            End Property

            ''' <summary>
            ''' A WinChartAddSumPointData constructor that reads this same property throws
            ''' InvalidOperationException instead of recursing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartAddSumPointData() As WinChartAddSumPointData
                Get
                    ' The type stays marked in progress until its constructor finishes, and the
                    ' mark is removed even on failure.
                    Me.m_WinChartAddSumPointData = Create__Instance__(Of WinChartAddSumPointData)(Me.m_WinChartAddSumPointData)
                    Return Me.m_WinChartAddSumPointData
                End Get
                Set(ByVal value As WinChartAddSumPointData)
                    ' Trace: cached S, value S: no-op.
                    If value Is Me.m_WinChartAddSumPointData Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, the next read constructs WinChartAddSumPointData again.
                    Me.Dispose__Instance__(Of WinChartAddSumPointData)(Me.m_WinChartAddSumPointData)
                End Set
            End Property

            ''' <summary>
            ''' Built on first read and kept in m_WinChartProperties for the calling thread only.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinChartProperties() As WinChartProperties
                Get
                    ' The first read builds WinChartProperties on the reading thread, and later
                    ' reads reuse it.
                    Me.m_WinChartProperties = Create__Instance__(Of WinChartProperties)(Me.m_WinChartProperties)
                    Return Me.m_WinChartProperties
                End Get
                Set(ByVal value As WinChartProperties)
                    ' Identity comparison: a different WinChartProperties is rejected on the next
                    ' line.
                    If value Is Me.m_WinChartProperties Then Return
                    ' The field is left unchanged when this throws.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinChartProperties)(Me.m_WinChartProperties)
                End Set
            End Property

            ''' <summary>
            ''' One WinColor per thread's MyWindows, created on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinColor() As WinColor
                Get
                    ' The assignment stores whatever the helper returns: the cached WinColor, or a
                    ' new one when the field was Nothing.
                    Me.m_WinColor = Create__Instance__(Of WinColor)(Me.m_WinColor)
                    Return Me.m_WinColor
                End Get
                Set(ByVal value As WinColor)
                    ' Trace: cached C, value Nothing: passes both checks and clears next.
                    If value Is Me.m_WinColor Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, the next read constructs a new WinColor.
                    Me.Dispose__Instance__(Of WinColor)(Me.m_WinColor)
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing drops the cached WinEditImageExt without closing it.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinEditImageExt() As WinEditImageExt
                Get
                    ' Reading this in a debugger can construct WinEditImageExt when nothing is
                    ' cached.
                    Me.m_WinEditImageExt = Create__Instance__(Of WinEditImageExt)(Me.m_WinEditImageExt)
                    Return Me.m_WinEditImageExt
                End Get
                Set(ByVal value As WinEditImageExt)
                    ' Assigning the cached value back is accepted silently.
                    If value Is Me.m_WinEditImageExt Then Return
                    ' Trace: nothing cached, value a new window: throws, and nothing is stored.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinEditImageExt)(Me.m_WinEditImageExt)
                End Set
            End Property

            ''' <summary>
            ''' The WinEditTectonicLayers constructor runs inside this getter on first read.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinEditTectonicLayers() As WinEditTectonicLayers
                Get
                    ' An exception from the WinEditTectonicLayers constructor leaves the field
                    ' Nothing so that a later read retries.
                    Me.m_WinEditTectonicLayers = Create__Instance__(Of WinEditTectonicLayers)(Me.m_WinEditTectonicLayers)
                    Return Me.m_WinEditTectonicLayers
                End Get
                Set(ByVal value As WinEditTectonicLayers)
                    ' Only the same reference passes as unchanged.
                    If value Is Me.m_WinEditTectonicLayers Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' The window is dropped from the cache without being closed.
                    Me.Dispose__Instance__(Of WinEditTectonicLayers)(Me.m_WinEditTectonicLayers)
                End Set
            End Property

            ''' <summary>
            ''' Assigning anything but Nothing or the cached WinGridRowColumn throws
            ''' ArgumentException.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinGridRowColumn() As WinGridRowColumn
                Get
                    ' The getter takes no lock and relies on the per-thread MyWindows.
                    Me.m_WinGridRowColumn = Create__Instance__(Of WinGridRowColumn)(Me.m_WinGridRowColumn)
                    ' Returns the cached WinGridRowColumn, the same on each read until reset.
                    Return Me.m_WinGridRowColumn
                End Get
                Set(ByVal value As WinGridRowColumn)
                    If value Is Me.m_WinGridRowColumn Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After clearing, the next read builds a new WinGridRowColumn.
                    Me.Dispose__Instance__(Of WinGridRowColumn)(Me.m_WinGridRowColumn)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same WinLinearBackground on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinLinearBackground() As WinLinearBackground
                Get
                    ' A closed WinLinearBackground is still returned until Nothing is assigned.
                    Me.m_WinLinearBackground = Create__Instance__(Of WinLinearBackground)(Me.m_WinLinearBackground)
                    Return Me.m_WinLinearBackground
                End Get
                Set(ByVal value As WinLinearBackground)
                    ' Trace: cached L, value L: returns without change.
                    If value Is Me.m_WinLinearBackground Then Return
                    ' Reached only for a non-Nothing value other than the cached one.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinLinearBackground)(Me.m_WinLinearBackground)
                End Set
            End Property

            ''' <summary>
            ''' Same lazy pattern for WinMargin; assignment accepts only Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinMargin() As WinMargin
                Get
                    ' First read constructs WinMargin and stores it. Later reads skip
                    ' construction.
                    Me.m_WinMargin = Create__Instance__(Of WinMargin)(Me.m_WinMargin)
                    Return Me.m_WinMargin
                End Get
                Set(ByVal value As WinMargin)
                    ' Writing back the current value is a no-op because this check comes before
                    ' the throw.
                    If value Is Me.m_WinMargin Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Following this, the next read creates a new WinMargin.
                    Me.Dispose__Instance__(Of WinMargin)(Me.m_WinMargin)
                End Set
            End Property

            ''' <summary>
            ''' Reading m_WinRadialBackgroundDialog directly gives Nothing until this property has
            ''' been read once.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinRadialBackgroundDialog() As WinRadialBackgroundDialog
                Get
                    ' If this window's constructor reads another window property, that window is
                    ' built normally while this one is in progress.
                    Me.m_WinRadialBackgroundDialog = Create__Instance__(Of WinRadialBackgroundDialog)(Me.m_WinRadialBackgroundDialog)
                    Return Me.m_WinRadialBackgroundDialog
                End Get
                Set(ByVal value As WinRadialBackgroundDialog)
                    ' Trace: cached R, value Nothing: clears on the next lines.
                    If value Is Me.m_WinRadialBackgroundDialog Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' Clears the field through ByRef, and the window is not closed.
                    Me.Dispose__Instance__(Of WinRadialBackgroundDialog)(Me.m_WinRadialBackgroundDialog)
                End Set
            End Property

            ''' <summary>
            ''' Built lazily; an exception from the WinSetColumn constructor leaves the field
            ''' Nothing.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinSetColumn() As WinSetColumn
                Get
                    ' Evaluating this getter can construct WinSetColumn, including from a debugger
                    ' watch.
                    Me.m_WinSetColumn = Create__Instance__(Of WinSetColumn)(Me.m_WinSetColumn)
                    Return Me.m_WinSetColumn
                End Get
                Set(ByVal value As WinSetColumn)
                    ' Identity decides: only the cached WinSetColumn, or Nothing over Nothing, is
                    ' accepted as unchanged.
                    If value Is Me.m_WinSetColumn Then Return
                    ' Trace: nothing cached, value a new WinSetColumn: throws, and the field stays
                    ' Nothing.
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    Me.Dispose__Instance__(Of WinSetColumn)(Me.m_WinSetColumn)
                End Set
            End Property

            ''' <summary>
            ''' Returns the same WinSize on every read until Nothing is assigned.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property WinSize() As WinSize
                Get
                    ' The getter takes no lock; each thread's own MyWindows keeps m_WinSize on a
                    ' single thread.
                    Me.m_WinSize = Create__Instance__(Of WinSize)(Me.m_WinSize)
                    ' Returns the object cached in m_WinSize.
                    Return Me.m_WinSize
                End Get
                Set(ByVal value As WinSize)
                    ' Trace: cached S, value S: returns; cached S, value Nothing: clears below.
                    If value Is Me.m_WinSize Then Return
                    If value IsNot Nothing Then Throw New ArgumentException("Property can only be set to Nothing")
                    ' After this, the next read of WinSize constructs a new window.
                    Me.Dispose__Instance__(Of WinSize)(Me.m_WinSize)
                End Set
            End Property

            ''' <summary>
            ''' Shared helper behind every getter. T must be a Window with a public parameterless
            ''' constructor, because the New constraint is the only way this builds it.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal Instance As T) As T
                ' A non-Nothing instance is returned unchanged, with no check of whether that
                ' window has been closed.
                If Instance Is Nothing Then
                    ' The table is per thread through ThreadStatic. It records window types whose
                    ' construction has been started on this thread.
                    If s_WindowBeingCreated IsNot Nothing Then
                        ' Keys are Type objects, so the check is per window type. Trace: reading A
                        ' inside A's constructor finds A and throws; reading B there finds no B,
                        ' builds B, and for that time the table holds both A and B.
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            ' The property stores the window only after New T() returns. A T
                            ' constructor that read its own My.Windows property would otherwise
                            ' call New T() again without end; this check turns that into an
                            ' exception.
                            Throw New InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' Created lazily because a ThreadStatic field starts as Nothing on every
                        ' thread. An initializer would run only once and leave other threads with
                        ' Nothing.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable()
                    End If
                    ' The table is used as a set: only the key matters and the value is Nothing.
                    ' The key is added before New T() so that T's constructor already finds its
                    ' own type.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    ' Any exception from T's constructor propagates to the property getter, and
                    ' the caller's field is left Nothing.
                    Try
                        ' New T() calls T's public parameterless constructor. The caller, not this
                        ' helper, stores the result in its field.
                        Return New T()
                    Finally
                        ' Runs whether the constructor returns or throws. Without it, a
                        ' constructor that failed once would leave its key behind, and every later
                        ' read of that property on this thread would throw
                        ' InvalidOperationException.
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                End If
                ' Reached only when Instance was not Nothing on entry, so cached windows pass
                ' through without any table work.
                Return Instance
            End Function

            ''' <summary>
            ''' Sets the caller's field to Nothing through ByRef. It does not call Close or release
            ''' anything the window holds.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                ' Because the parameter is ByRef, this assignment reaches the property's own field
                ' and not a copy. The method uses no instance state, even though it is not Shared.
                instance = Nothing
            End Sub

            ''' <summary>
            ''' MyWindows objects are made by the per-thread provider, which needs a public
            ''' parameterless constructor to create one for each thread.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                ' Only the Object constructor runs, so every window field starts as Nothing until
                ' its property is first read.
                MyBase.New()
            End Sub

            ''' <summary>
            ''' Equals, GetHashCode and ToString only defer to Object. EditorBrowsable Never keeps
            ''' them out of member lists on My.Windows so that the window properties stand out.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                ' Equality is by reference from Object, so MyWindows objects from two different
                ' threads are never Equal.
                Return MyBase.Equals(o)
            End Function

            ''' <summary>
            ''' Defers to Object, which keeps hash codes consistent with the reference equality
            ''' above.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                ' Two reads on one thread hit the same MyWindows, so they give the same hash code.
                Return MyBase.GetHashCode
            End Function

            ''' <summary>
            ''' Overloads hides Object.GetType with the same signature. Because MyWindows is
            ''' NotInheritable, GetType(MyWindows) is the same Type the runtime would report.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                ' The result is a constant and never varies per instance. A call made through a
                ' variable typed Object reaches Object.GetType instead, which reports the same
                ' Type.
                Return GetType(MyWindows)
            End Function

            ''' <summary>
            ''' Defers to Object.ToString, which gives the type's full name and nothing about the
            ''' cached windows.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                ' No window state goes into the string, so calling it never constructs a window.
                Return MyBase.ToString
            End Function

            ''' <summary>
            ''' Each thread sees its own copy of this field, starting as Nothing.
            ''' </summary>
            <Global.System.ThreadStatic()> _
            Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable
        End Class

    End Module
End Namespace

#End If
