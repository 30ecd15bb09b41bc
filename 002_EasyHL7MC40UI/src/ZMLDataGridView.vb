Imports VB = Microsoft.VisualBasic

''' <summary>
''' A DataGridView that shows one table of the open vendor data, chosen by MyTableID. It collects
''' deleted row keys as a tab-separated string and writes the table back to the XML file that
''' matches that table. Errors are reported through IsError and LastError rather than thrown.
''' </summary>
Friend Class ZMLDataGridView
    Inherits DataGridView
    Public Event ZMLUpdated()
    ''' <summary>
    ''' This event hides the base CellValueChanged event of the same name. Callers subscribed
    ''' through this class only hear it when mGrid_CellValueChanged raises it.
    ''' </summary>
    Public Event CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
    Private MyVendorDS As New EHVendorDataClass
    Private MyVendorDSShadowVendorsTbl As New DataTable
    Private MyVendorDSShowDataSet As New DataSet
    Private MyTableIdentifier As EasyHL7MC40.VDSTableIdentifier =
        EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
    Private MyDisplayIndexes As New SortedList ' displayindexes take precedence until user or program changes them
    Private _IsDirty As Boolean
    Private sKeyField As String = "ItemGUID"
    Private _ZMLFileName As String = ""
    ''' <summary>
    ''' This field is set to Me in New, so the Handles clause on mGrid_CellValueChanged attaches to
    ''' the base DataGridView.CellValueChanged event of this same control.
    ''' </summary>
    Private WithEvents mGrid As DataGridView
    Private _DeletedKeys As String = ""
    Private mIsError As Boolean
    Private mLastError As String = New String("")

    ''' <summary>
    ''' Get the vendor data in this control
    ''' </summary>
    ''' <value>Data object reference</value>
    ''' <returns>XML object</returns>
    ''' <remarks>
    ''' The caller can widely break the relationship
    ''' between the grid and the underlying data. If you need
    ''' sort orders preserved, do not make copies, just
    ''' change the grid and let the grid update the underlying
    ''' data. 
    ''' </remarks>
    Public ReadOnly Property MyVendorData As EHVendorDataClass
        Get
            Return MyVendorDS
        End Get
    End Property
    ''' <summary>
    ''' Get control to identify what table id to open, add, or copy to and from
    ''' </summary>
    ''' <value>an enumerator</value>
    ''' <returns>enumerator</returns>
    Public Property MyTableID As EasyHL7MC40.VDSTableIdentifier
        Get
            Return MyTableIdentifier
        End Get
        Set(value As EasyHL7MC40.VDSTableIdentifier)
            MyTableIdentifier = value
        End Set
    End Property
    ''' <summary>
    ''' create table datasource
    ''' </summary>
    ''' <param name="strFilter">
    ''' compatible with ADODB Recordset normally "Empty" but can be used to find keywords</param>
    ''' <param name="strSort">ADODB Recordset normally "" but can sort by a column e.g. "PropA desc, PropB asc"</param>
    ''' <returns>BOOLEAN and sets IsError and LastError</returns>
    ''' <remarks>
    ''' The advantage to doing this is the dgv can dynamically
    ''' change the order by clause and reset the DataSource,
    ''' without triggering a save to file.
    ''' </remarks>
    Friend Function SetDataSource(ByVal strFilter As String,
                                      ByVal strSort As String) As Boolean
        Try
            ' clear filter and sort first 
            Dim dt As DataTable = Me.ShadowTable
            ' An invalid filter or sort expression throws here. The grid then keeps its previous
            ' binding and the function returns False.
            dt.DefaultView.RowFilter = strFilter
            dt.DefaultView.Sort = strSort
            ' rebind grid after sort and change
            DataSource = dt

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ' This property is the link to everything else.
    Public ReadOnly Property ShadowTable As DataTable

        Get
            ' Nonrecursively call this routine to build the tables
            Return BuildShadowTables()
        End Get
    End Property


    ' Populate the Shadow tables from the vendor data set
    Private Function BuildShadowTables() As DataTable
        Try
            With MyVendorDS
                If Not .VendorInfo.blnOpened Then
                    SetError("No vendor is open")
                    Return New DataTable
                End If
                Return .Item(MyTableID)
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return New DataTable
        End Try
    End Function
    ''' <summary>
    ''' Open vendor and populate data
    ''' </summary>
    ''' <param name="strVendorName">String (If blank the first vendor in file is used)</param>
    ''' <param name="strVendorVersion">String (May be blank)</param>
    ''' <returns>BOOLEAN|ERROR MESSAGE STRING</returns>
    Public Function OpenVendor(ByVal strVendorName As String, ByVal strVendorVersion As String) As Boolean
        Try
            ' set in my shadow dataset
            ClearErrors()
            ' Always dump the datasets here
            ClearAllVendorData()
            MyVendorDS.ClearErrors()
            Dim bOK As Boolean = MyVendorDS.OpenVendor(strVendorName, strVendorVersion)
            ' The returned table is discarded. The call only matters for the error it may set.
            If bOK Then BuildShadowTables()
            ' An error set by BuildShadowTables is kept and the open is reported as failed.
            If IsError Then Return False
            SetError(MyVendorDS.LastError)
            Return bOK
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Open Vendor and dataset using known ID
    ''' </summary>
    ''' <param name="strVendorID">GUID (as String)</param>
    ''' <returns>BOOLEAN|ERROR MESSAGE STRING</returns>
    ''' <remarks>
    ''' ClearError is not called
    ''' </remarks>
    Public Function OpenVendor(ByVal strVendorID As String) As Boolean

        Try
            MyVendorDS.ClearErrors()
            ' Unlike the other overload, this one does not clear the loaded data or rebuild the
            ' shadow table. Any earlier error is still replaced by the vendor object's LastError.
            Dim bOK As Boolean = MyVendorDS.OpenVendorByID(strVendorID)
            SetError(MyVendorDS.LastError)
            Return bOK
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' get or set vendor data file path(write path when testing)
    ''' </summary>
    ''' <value></value>
    ''' <returns>String</returns>
    Public Property VendorPath As String
        Get
            Return MyVendorDS.VendorPath
        End Get
        Set(value As String)
            MyVendorDS.VendorPath = value
        End Set
    End Property
    ''' <summary>
    ''' Clear any existing memory objects
    ''' </summary>
    ''' <remarks>
    ''' Destroys old objects and creates new ones
    ''' Since the memory requirements may vary
    ''' depending on the number of vendors we are working with
    ''' </remarks>
    Private Sub ClearAllVendorData(Optional ByVal blnRecreate As Boolean = True)
        Try
            ' first clear the dataset of the grid
            MyVendorDS.ClearAll()
            ' then dump the shadows and reset
            MyVendorDSShadowVendorsTbl.Clear()
            MyVendorDSShadowVendorsTbl.Dispose()
            MyVendorDSShowDataSet.Clear()
            MyVendorDSShowDataSet.Dispose()
            If blnRecreate Then
                ' also reset
                MyVendorDSShadowVendorsTbl = New DataTable
                MyVendorDSShowDataSet = New DataSet
            Else
                ' or full garbage
                MyVendorDS = Nothing
                MyVendorDSShadowVendorsTbl = Nothing
                MyVendorDSShowDataSet = Nothing
                GC.Collect()
            End If


        Catch ex As Exception
            ' ignore
        End Try
    End Sub

    ' A small class to maintain the display indexes


    Private Class loDisplayIndex


        Public cName As String = ""
        Public DisplayIndex As Integer = 0

    End Class

    Public Sub New()

        ' Remember that controls are objects and should be initialized in New()
        ' workaround for enum and scope
        MyBase.New()
        ' Fix scope problem
        mGrid = Me

    End Sub
    ''' <summary>
    ''' set if the grid has been changed by a user
    ''' </summary>
    ''' <value></value>
    ''' <remarks>Read or Write </remarks>
    Public Property IsDirty As Boolean
        Get
            Return _IsDirty
        End Get
        Set(value As Boolean)
            _IsDirty = value
        End Set
    End Property
    Public Sub AddDeletedKey(ByVal Value As String)
        Try
            ' deleted keys are stored in a string separated by tabs
            If Len(Value) = 0 Then Exit Sub
            ' The check matches whole tab-separated entries only. A value already in the list is
            ' not added again.
            If InStr(vbTab & _DeletedKeys & vbTab, vbTab & Value & vbTab) > 0 Then Exit Sub
            If Len(_DeletedKeys) = 0 Then
                _DeletedKeys = Value
            Else
                _DeletedKeys = _DeletedKeys & vbTab & Value
            End If

        Catch ex As Exception
        End Try
    End Sub
    Public Sub ClearDeletedKeys()
        Try
            _DeletedKeys = ""
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property DeletedKeys As String
        Get
            Return _DeletedKeys
        End Get
    End Property
    ''' <summary>
    ''' Get Or Set the column used as a key for zml functions
    ''' </summary>
    ''' <value>The column name (string)</value>
    Public Property ZMLKeyField As String
        Get
            Return sKeyField
        End Get
        Set(value As String)
            sKeyField = value
        End Set
    End Property
    ''' <summary>
    ''' Save a zml file
    ''' </summary>
    ''' <returns>BOOLEAN|ERROR STRING (In LastError)</returns>
    ''' <remarks>
    ''' The zml updated event is called whenever a change is made to any
    ''' control in the grid, however events are sometimes blocked.
    ''' </remarks>
    Public Function SaveZMLFile() As Boolean
        Try
            ClearErrors()
            'Which table is this grid for. 
            If Me.Rows.Count = 0 Then
                SetError("Grid contains no data!")
                Return False
            End If
            ' Copy returns a table that belongs to no DataSet, so Tables.Add below accepts it.
            ' DataSource must hold a DataTable here, because Copy is called late-bound.
            Dim dt As DataTable = Me.DataSource.Copy
            dt.DefaultView.RowFilter = "" ' always save all rows
            Select Case MyTableID
                Case EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
                    Dim dtsl As New DataSet
                    ' The DataSet name becomes the root element of the written XML.
                    dtsl.DataSetName = "EASYHL7VENDORS"
                    dtsl.Tables.Add(dt)
                    ' The all-vendors file is overwritten with a DataSet that holds only this one
                    ' table.
                    dtsl.WriteXml(Me.MyVendorDS.MyAllVendorsFileName, XmlWriteMode.WriteSchema)
                Case Else
                    With Me.MyVendorDS
                        Dim dtsl2 As New DataSet
                        ' The whole file is read with its schema and written back, so the other
                        ' tables in the file keep their rows and only this table is replaced.
                        dtsl2.ReadXml(.MyVDSFileName, XmlReadMode.ReadSchema)
                        ' Tables.Remove throws when the file has no table with this name. The save
                        ' then stops with LastError set and returns False.
                        dtsl2.Tables.Remove(dt.TableName)
                        dtsl2.Tables.Add(dt)
                        dtsl2.WriteXml(.MyVDSFileName, XmlWriteMode.WriteSchema)
                    End With

            End Select

            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' IsError Property
    ''' </summary>
    ''' <returns>BOOLEAN</returns>
    Public Property IsError() As Boolean
        Get

            Return mIsError
        End Get
        Set(ByVal Value As Boolean)
            Try

                mIsError = Value
            Catch ex As Exception
                'ignore
            End Try
        End Set
    End Property

    ''' <summary>
    ''' LastError Property
    ''' </summary>
    ''' <returns>STRING</returns>
    Public Property LastError() As String
        Get

            Return mLastError
        End Get
        Set(ByVal Value As String)
            Try

                mLastError = Value
                IsError = (Len(mLastError) <> 0)
            Catch ex As Exception
                'Ignore errors
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Performs the ClearErrors function
    ''' </summary>
    ''' <returns>BOOLEAN</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ClearErrors() As Boolean
        LastError = ""
        Return True
    End Function
    ''' <summary>
    ''' Performs the SetError function
    ''' </summary>
    ''' <param name="sMessage">STRING</param>
    ''' <returns>BOOLEAN</returns>
    ''' <remarks>
    ''' </remarks>
    Friend Function SetError(ByVal sMessage As String) As Boolean
        ' Initialize return value
        SetError = True

        Try

            ' SetError always returns True. An empty message clears the error state rather than
            ' setting it.
            LastError = sMessage
            IsError = (sMessage.Length <> 0)

        Catch ex As Exception
            ' Ignore errors
        End Try


        Exit Function

    End Function


    Private Sub mGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles mGrid.CellValueChanged
        Try
            ' Header cells report index -1. They are forwarded to subscribers but do not mark the
            ' grid dirty or raise ZMLUpdated.
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then
                RaiseEvent CellValueChanged(sender, e)
                Exit Sub
            End If
            IsDirty = True
            RaiseEvent CellValueChanged(sender, e)
            RaiseEvent ZMLUpdated()
        Catch ex As Exception
            ' entry before update
            RaiseEvent CellValueChanged(sender, e)
        End Try

    End Sub
End Class
