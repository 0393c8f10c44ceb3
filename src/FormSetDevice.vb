' Edits device definitions that are stored as .dv1 or .dv2 files in the device folder. One list of
' the current device at a time (parameters, set points, sensors, tooltips, processes or id words)
' is shown in a single data-bound grid. The field thisDev holds the device being edited: picking a
' name in ComboDevice or pressing the new-device button replaces it, and each change of device or
' of ComboData rebuilds the grid's columns through UpDateDeviceGrid. The add, insert and delete
' buttons change the bound list itself and then refresh its CurrencyManager so the grid shows the
' new rows. Clicks on some columns open file, color or FormCheck dialogs, and their results are
' written back into the list item at the clicked row. Saving writes thisDev to a .dv2 file named
' after ComboDevice's text.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports PelraBex.MyDataGridView

''' <summary>
''' Each handler reads ComboData's selected text to decide which of thisDev's lists it acts on, so
''' the strings compared here ("Parameters", "SetPoints", "Sensors", "ToolTips", "Processes",
''' "IdWords") must match the items that combo offers.
''' </summary>
Public Class FormSetDevice

#Region "Variables"

    ''' <summary>
    ''' The grid is created in code in the constructor. WithEvents lets the CellEndEdit and
    ''' DataError handlers use Handles, while CellClick and CellMouseClick are attached with
    ''' AddHandler in FormSetDevice_Load.
    ''' </summary>
    Private WithEvents DeviceGridView As MyDataGridView.MyDataGridView

#End Region

#Region "Properties"

    ''' <summary>
    ''' The device being edited, or Nothing until one is loaded or created. The grid builder and the
    ''' add, insert and delete handlers return early while it is Nothing. Its runtime type,
    ''' DeviceFamily1 or DeviceFamily2, decides which columns, side controls and save steps apply.
    ''' </summary>
    Private thisDev As Device

#End Region

    ''' <summary>
    ''' InitializeComponent runs first so that ClientSize already holds the form's designed size
    ''' when the grid is sized from it below.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' The grid sits at (12, 39), below the controls at the top of the form. It is 20 pixels
        ' narrower and 50 pixels shorter than the client area, so an 800x600 client gives a
        ' 780x550 grid. Anchoring on all four sides makes it stretch with the form.
        DeviceGridView = New MyDataGridView.MyDataGridView
        DeviceGridView.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DeviceGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DeviceGridView.Location = New Point(12, 39)
        DeviceGridView.Name = "DeviceGridView"
        DeviceGridView.Size = New Size(ClientSize.Width - 20, ClientSize.Height - 50)
        DeviceGridView.TabIndex = 4
        ' With automatic columns off, the grid shows only the columns UpDateDeviceGrid adds.
        ' Binding a list would otherwise also add one column for each public property of its
        ' items.
        DeviceGridView.AutoGenerateColumns = False
        DeviceGridView.RowHeadersVisible = True
        Controls.Add(DeviceGridView)
        ' Layout is resumed once the grid has been added to Controls. False skips forcing an
        ' immediate layout pass.
        ResumeLayout(False)
    End Sub

#Region "Functions"

    ''' <summary>
    ''' Update device grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpDateDeviceGrid()
        ' With no device loaded the grid keeps whatever columns it already has.
        If thisDev Is Nothing Then Exit Sub

        ' Old columns are cleared before each rebuild, since every branch below appends its own
        ' columns with Columns.Add.
        DeviceGridView.ClearColumns()
        ' In each branch, DataSource and columns are set only when the chosen list has items.
        ' BttnAdd_Click calls this method again when a list reaches its first item, so the grid
        ' gets bound at that point.
        If ComboData.SelectedItem.ToString.Equals("Parameters") Then
            If thisDev.Parameters.Count > 0 Then

                ' DataSource is set first. Each column then binds through its DataPropertyName to
                ' the property of that name on the list items, while Name is only the header and
                ' the key that the click handlers test.
                DeviceGridView.DataSource = thisDev.Parameters

                Dim ColumnName = New DataGridViewTextBoxColumn
                ColumnName.DataPropertyName = "Name"
                ColumnName.Name = "Name"
                DeviceGridView.Columns.Add(ColumnName)

                ' A combo column offering every ParType value, bound to the parameter's Type
                ' property.
                DeviceGridView.Columns.Add(CreateComboBoxWithEnums)

                Dim ColumnEnum_ParList = New DataGridViewTextBoxColumn()
                ColumnEnum_ParList.DataPropertyName = "ParList"
                ColumnEnum_ParList.Name = "ParList"
                DeviceGridView.Columns.Add(ColumnEnum_ParList)

                ' Family2 parameters also get SensorList, the Ref Sensor combo and Ref_Parameter,
                ' placed between ParList and Min.
                If TypeOf (thisDev) Is DeviceFamily2 Then

                    ' A click in this column is handled by ClickGrid, which opens a FormCheck for
                    ' per-entry types or for per-entry sensor indexes, depending on the
                    ' parameter's Type.
                    Dim ColumnEnum_SensorList = New DataGridViewTextBoxColumn()
                    ColumnEnum_SensorList.DataPropertyName = "SensorList"
                    ColumnEnum_SensorList.Name = "SensorList"
                    DeviceGridView.Columns.Add(ColumnEnum_SensorList)

                    ' The Ref Sensor combo is built only when the device has sensors; with none,
                    ' the column is left out.
                    If DirectCast(thisDev, DeviceFamily2).Sensor.Count > 0 Then
                        DeviceGridView.Columns.Add(CreateComboBoxWithSensors(DirectCast(thisDev, DeviceFamily2)))
                    End If

                    Dim ColumnValue_Param As New DataGridViewTextBoxColumn
                    ColumnValue_Param.DataPropertyName = "Ref_Parameter"
                    ColumnValue_Param.Name = "Ref_Parameter"
                    DeviceGridView.Columns.Add(ColumnValue_Param)

                End If

                Dim ColumnValue_Min = New DataGridViewTextBoxColumn()
                ColumnValue_Min.DataPropertyName = "Min"
                ColumnValue_Min.Name = "Min"
                DeviceGridView.Columns.Add(ColumnValue_Min)

                Dim ColumnValue_Max = New DataGridViewTextBoxColumn()
                ColumnValue_Max.DataPropertyName = "Max"
                ColumnValue_Max.Name = "Max"
                DeviceGridView.Columns.Add(ColumnValue_Max)

                Dim ColumnValue_Def = New DataGridViewTextBoxColumn()
                ColumnValue_Def.DataPropertyName = "DefaultValue"
                ColumnValue_Def.Name = "DefaultValue"
                DeviceGridView.Columns.Add(ColumnValue_Def)

                Dim ColumnModbusAdd = New DataGridViewTextBoxColumn()
                ColumnModbusAdd.DataPropertyName = "ModbusAddress"
                ' The header text ("Modbus address") differs from the bound property
                ' (ModbusAddress). Only DataPropertyName affects binding.
                ColumnModbusAdd.Name = "Modbus address"
                DeviceGridView.Columns.Add(ColumnModbusAdd)

                Dim ColumnEepromAdd = New DataGridViewTextBoxColumn()
                ColumnEepromAdd.DataPropertyName = "EepromAddress"
                ColumnEepromAdd.Name = "Eeprom address"
                DeviceGridView.Columns.Add(ColumnEepromAdd)

                ' Two combo columns offering False and True, bound to IsReadOnly and IsWriteOnly.
                ' Their headers are the property names.
                DeviceGridView.Columns.Add(CreateComboBoxWithBool("IsReadOnly"))

                DeviceGridView.Columns.Add(CreateComboBoxWithBool("IsWriteOnly"))

                ' The image column comes last. In ClickGrid a left click picks a bitmap file for
                ' the row, and in MouseClickGrid a right click clears it.
                DeviceGridView.Columns.Add(CreateImageColumn)

            End If

        ElseIf ComboData.SelectedItem.ToString.Equals("SetPoints") Then

            ' Set points share the Name, DefaultValue, address and Visible columns across both
            ' device types; the middle columns depend on the type.
            If thisDev.SetPoints.Count > 0 Then
                DeviceGridView.DataSource = thisDev.SetPoints

                Dim ColumnName = New DataGridViewTextBoxColumn()
                ColumnName.DataPropertyName = "Name"
                ColumnName.Name = "Name"
                DeviceGridView.Columns.Add(ColumnName)


                ' Family2 set points get Ref Sensor (when sensors exist) and Ref_Parameter, while
                ' Family1 set points get Min, Max and Indexed instead. No device gets both groups.
                If TypeOf (thisDev) Is DeviceFamily2 Then

                    If DirectCast(thisDev, DeviceFamily2).Sensor.Count > 0 Then
                        DeviceGridView.Columns.Add(CreateComboBoxWithSensors(DirectCast(thisDev, DeviceFamily2)))
                    End If

                    Dim ColumnValue_Param As New DataGridViewTextBoxColumn
                    ColumnValue_Param.DataPropertyName = "Ref_Parameter"
                    ColumnValue_Param.Name = "Ref_Parameter"
                    DeviceGridView.Columns.Add(ColumnValue_Param)

                ElseIf TypeOf (thisDev) Is DeviceFamily1 Then

                    Dim ColumnValue_Min = New DataGridViewTextBoxColumn()
                    ColumnValue_Min.DataPropertyName = "Min"
                    ColumnValue_Min.Name = "Min"
                    DeviceGridView.Columns.Add(ColumnValue_Min)

                    Dim ColumnValue_Max = New DataGridViewTextBoxColumn()
                    ColumnValue_Max.DataPropertyName = "Max"
                    ColumnValue_Max.Name = "Max"
                    DeviceGridView.Columns.Add(ColumnValue_Max)

                    DeviceGridView.Columns.Add(CreateComboBoxWithBool("Indexed"))

                End If

                Dim ColumnValue_Def = New DataGridViewTextBoxColumn()
                ColumnValue_Def.DataPropertyName = "DefaultValue"
                ColumnValue_Def.Name = "DefaultValue"
                DeviceGridView.Columns.Add(ColumnValue_Def)

                Dim ColumnModbusAdd = New DataGridViewTextBoxColumn()
                ColumnModbusAdd.DataPropertyName = "ModbusAddress"
                ColumnModbusAdd.Name = "Modbus address"
                DeviceGridView.Columns.Add(ColumnModbusAdd)

                Dim ColumnEepromAdd = New DataGridViewTextBoxColumn()
                ColumnEepromAdd.DataPropertyName = "EepromAddress"
                ColumnEepromAdd.Name = "Eeprom address"
                DeviceGridView.Columns.Add(ColumnEepromAdd)

                ' The Visible combo is the last set-point column for both device types.
                DeviceGridView.Columns.Add(CreateComboBoxWithBool("Visible"))

            End If

        ElseIf ComboData.SelectedItem.ToString.Equals("Sensors") Then

            ' Only DeviceFamily2 has a Sensor list. For a Family1 device this view stays empty
            ' after the columns are cleared.
            If TypeOf (thisDev) Is DeviceFamily2 Then

                If DirectCast(thisDev, DeviceFamily2).Sensor.Count > 0 Then

                    ' The Sensor list is bound here. DeviceGridView_CellEndEdit refreshes this
                    ' same list when the Sensors view is shown.
                    DeviceGridView.DataSource = DirectCast(thisDev, DeviceFamily2).Sensor

                    Dim ColumnIndex = New DataGridViewTextBoxColumn
                    ' Index is a 1-based parameter number: CreateFormCheck_TempSensor and
                    ' ClickGrid read Parameters(Index - 1), so a sensor with Index 3 uses
                    ' Parameters(2).
                    ColumnIndex.DataPropertyName = "Index"
                    ColumnIndex.Name = "Index"
                    DeviceGridView.Columns.Add(ColumnIndex)

                    Dim ColumnName = New DataGridViewTextBoxColumn()
                    ColumnName.DataPropertyName = "Name"
                    ColumnName.Name = "Name"
                    DeviceGridView.Columns.Add(ColumnName)

                    Dim ColumnValue_Min = New DataGridViewTextBoxColumn()
                    ColumnValue_Min.DataPropertyName = "Min"
                    ColumnValue_Min.Name = "Min"
                    DeviceGridView.Columns.Add(ColumnValue_Min)

                    Dim ColumnValue_Max = New DataGridViewTextBoxColumn()
                    ColumnValue_Max.DataPropertyName = "Max"
                    ColumnValue_Max.Name = "Max"
                    DeviceGridView.Columns.Add(ColumnValue_Max)

                    DeviceGridView.Columns.Add(CreateComboBoxWithBool("Indexed"))

                    Dim ColumnDP As New DataGridViewTextBoxColumn
                    ColumnDP.DataPropertyName = "DP"
                    ColumnDP.Name = "DP"
                    DeviceGridView.Columns.Add(ColumnDP)

                    Dim ColumnTempSensor = New DataGridViewTextBoxColumn()
                    ' TempSensorString is shown as text. Clicking the cell opens the checkbox
                    ' dialog built by CreateFormCheck_TempSensor, which edits the sensor's
                    ' TempSensor flags.
                    ColumnTempSensor.DataPropertyName = "TempSensorString"
                    ColumnTempSensor.Name = "TempSensor"
                    ColumnTempSensor.Width = 500
                    DeviceGridView.Columns.Add(ColumnTempSensor)

                End If

            End If


        ElseIf ComboData.SelectedItem.ToString.Equals("ToolTips") Then

            ' Each tooltip item is shown as five text columns bound to the en, it, de, fr and es
            ' properties. Each header is the language's own name.
            If thisDev.ToolTips.Count > 0 Then
                DeviceGridView.DataSource = thisDev.ToolTips

                Dim ColumnEn = New DataGridViewTextBoxColumn()
                ColumnEn.DataPropertyName = "en"
                ColumnEn.Name = "English"
                ColumnEn.Width = 500
                DeviceGridView.Columns.Add(ColumnEn)

                Dim ColumnIt = New DataGridViewTextBoxColumn()
                ColumnIt.DataPropertyName = "it"
                ColumnIt.Name = "Italiano"
                ColumnIt.Width = 500
                DeviceGridView.Columns.Add(ColumnIt)

                Dim ColumnDe = New DataGridViewTextBoxColumn()
                ColumnDe.DataPropertyName = "de"
                ColumnDe.Name = "Deutsch"
                ColumnDe.Width = 500
                DeviceGridView.Columns.Add(ColumnDe)

                Dim ColumnFr = New DataGridViewTextBoxColumn()
                ColumnFr.DataPropertyName = "fr"
                ColumnFr.Name = "Français"
                ColumnFr.Width = 100
                DeviceGridView.Columns.Add(ColumnFr)

                Dim ColumnEs = New DataGridViewTextBoxColumn()
                ColumnEs.DataPropertyName = "es"
                ColumnEs.Name = "Español"
                ColumnEs.Width = 100
                DeviceGridView.Columns.Add(ColumnEs)
            End If

        ElseIf ComboData.SelectedItem.ToString.Equals("Processes") Then

            ' Processes show Name, for Family2 also Ref Sensor and Ref_Parameter, then the address
            ' and a color column.
            If thisDev.Processes.Count > 0 Then

                DeviceGridView.DataSource = thisDev.Processes

                Dim ColumnName = New DataGridViewTextBoxColumn()
                ColumnName.DataPropertyName = "Name"
                ColumnName.Name = "Name"
                DeviceGridView.Columns.Add(ColumnName)

                If TypeOf (thisDev) Is DeviceFamily2 Then

                    If DirectCast(thisDev, DeviceFamily2).Sensor.Count > 0 Then
                        DeviceGridView.Columns.Add(CreateComboBoxWithSensors(DirectCast(thisDev, DeviceFamily2)))
                    End If

                    Dim ColumnValue_Param As New DataGridViewTextBoxColumn
                    ColumnValue_Param.DataPropertyName = "Ref_Parameter"
                    ColumnValue_Param.Name = "Ref_Parameter"
                    DeviceGridView.Columns.Add(ColumnValue_Param)

                End If

                Dim ColumnModbusAdd = New DataGridViewTextBoxColumn()
                ColumnModbusAdd.DataPropertyName = "ModbusAddress"
                ColumnModbusAdd.Name = "Modbus address"
                DeviceGridView.Columns.Add(ColumnModbusAdd)

                Dim ColumnColor = New DataGridViewTextBoxColumn()
                ' The color cell cannot be typed into. ClickGrid changes LineColor through
                ' ColorDialog when this column is clicked.
                ColumnColor.ReadOnly = True
                ColumnColor.DataPropertyName = "LineColor"
                ColumnColor.Name = "Color"
                DeviceGridView.Columns.Add(ColumnColor)

            End If

        ElseIf ComboData.SelectedItem.ToString.Equals("IdWords") Then
            ' Id words show their Address property under the header "Modbus address", followed by
            ' Value.
            If thisDev.IdWords.Count > 0 Then

                DeviceGridView.DataSource = thisDev.IdWords

                Dim ColumnAddress = New DataGridViewTextBoxColumn()
                ColumnAddress.DataPropertyName = "Address"
                ColumnAddress.Name = "Modbus address"
                DeviceGridView.Columns.Add(ColumnAddress)

                Dim ColumnValue = New DataGridViewTextBoxColumn()
                ColumnValue.DataPropertyName = "Value"
                ColumnValue.Name = "Value"
                DeviceGridView.Columns.Add(ColumnValue)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a new image column bound to the Bitmap property. Its Name "Bitmap" is the key that
    ''' ClickGrid and MouseClickGrid test.
    ''' </summary>
    Private Function CreateImageColumn() As DataGridViewImageColumn
        Dim ImageCol As New DataGridViewImageColumn

        ImageCol.DataPropertyName = "Bitmap"
        ImageCol.Name = "Bitmap"

        Return ImageCol
    End Function

    ''' <summary>
    ''' The combo's items are the ParType enum values themselves, not their names, so a cell holds
    ''' the same type as the Type property it is bound to.
    ''' </summary>
    Private Function CreateComboBoxWithEnums() As DataGridViewComboBoxColumn
        Dim col As New DataGridViewComboBoxColumn()

        col.DataSource = System.Enum.GetValues(GetType(Parameter.ParType))
        col.DataPropertyName = "Type"
        col.Name = "Type"
        Return col
    End Function

    ''' <summary>
    ''' Builds the Ref Sensor combo column. Its items are a blank entry followed by the sensor names
    ''' in list order, so two sensors named A and B give {"", "A", "B"}. The blank lets a row refer
    ''' to no sensor. Cells bind to Ref_Sensor_Name by name, not by index.
    ''' </summary>
    Private Function CreateComboBoxWithSensors(ByVal dev As DeviceFamily2) As DataGridViewComboBoxColumn
        Dim col As New DataGridViewComboBoxColumn()
        Dim listSensor() As String = {""}

        If dev.Sensor.Count > 0 Then
            ' Raising the upper bound to Count gives Count + 1 slots while keeping the blank at
            ' index 0. The loop then fills slots 1 to Count from sensors 0 to Count - 1.
            ReDim Preserve listSensor(dev.Sensor.Count)
            For i = 1 To listSensor.Length - 1
                listSensor(i) = DirectCast(dev.Sensor(i - 1), Sensor).Name
            Next
        End If

        col.DataSource = listSensor
        col.DataPropertyName = "Ref_Sensor_Name"
        col.Name = "Ref Sensor"
        Return col
    End Function

    ''' <summary>
    ''' Builds a False/True combo column. propertyName serves as both the bound property and the
    ''' column Name, so callers pass the exact property name.
    ''' </summary>
    Private Function CreateComboBoxWithBool(ByVal propertyName As String) As DataGridViewComboBoxColumn
        Dim col As New DataGridViewComboBoxColumn()

        col.DataSource = New Boolean() {False, True}
        col.DataPropertyName = propertyName
        col.Name = propertyName
        Return col
    End Function

    ''' <summary>
    ''' Create a form with a checklist for Sensor Index
    ''' </summary>
    ''' <param name="indPar">Parameter index</param>
    ''' <param name="chk">FormCheck</param>
    ''' <remarks></remarks>
    Private Sub CreateFormCheck_SensorIndex(ByVal indPar As Integer, ByVal chk As FormCheck)
        ' The cast to DeviceFamily2 holds because this builder is reached only from the SensorList
        ' column, which UpDateDeviceGrid adds only for DeviceFamily2. indPar is a grid row index
        ' used directly as a Parameters index.
        Dim dev As DeviceFamily2 = DirectCast(thisDev, DeviceFamily2)
        Dim param As Parameter = DirectCast(dev.Parameters(indPar), Parameter)
        Dim parList() As String = param.ParListArr
        ' Rows are laid out from (10, 14). Each row is a 60-wide label followed by a 60-wide
        ' drop-down list, and yPos moves down by the combo's height (21) per row.
        Dim i, ii, xPos, yPos, ScrSizeH As Integer

        xPos = 10
        yPos = 14
        ScrSizeH = 0

        ' This dialog uses label and combo rows instead of checkboxes, so the form's built-in
        ' CheckBox1 is hidden and disabled.
        chk.CheckBox1.Visible = False
        chk.CheckBox1.Enabled = False
        If Not parList Is Nothing AndAlso parList.Length > 0 Then
            ' The Lab and Combo arrays are sized to one slot per ParList entry. ClickGrid reads
            ' Combo(i) back by the same index after the dialog closes.
            ReDim chk.Lab(parList.Length - 1)
            ReDim chk.Combo(parList.Length - 1)
            For i = 0 To parList.Length - 1
                chk.Lab(i) = New Label
                chk.Lab(i).Location = New Point(xPos, yPos)
                chk.Lab(i).Size = New Size(60, 21)
                chk.Lab(i).Text = param.ParListArr(i)
                chk.Lab(i).TextAlign = ContentAlignment.MiddleLeft
                chk.Controls.Add(chk.Lab(i))

                chk.Combo(i) = New ComboBox
                chk.Combo(i).Location = New Point(xPos + chk.Lab(i).Size.Width, yPos)
                chk.Combo(i).Size = New Size(60, 21)
                chk.Combo(i).DropDownStyle = ComboBoxStyle.DropDownList
                If Not dev.Sensor Is Nothing AndAlso dev.Sensor.Count > 0 Then

                    ' Item 0 is the blank "no sensor" entry, so each stored sensor index is shown
                    ' at index + 1: a stored 0 selects the first sensor, and a stored -1 selects
                    ' the blank.
                    chk.Combo(i).Items.Add("")
                    For ii = 0 To dev.Sensor.Count - 1
                        chk.Combo(i).Items.Add(DirectCast(dev.Sensor(ii), Sensor).Name)
                    Next
                    ' Entries beyond the end of SensorListArr, or all entries when the array is
                    ' Nothing, start on the blank item.
                    If Not param.SensorListArr Is Nothing AndAlso i < param.SensorListArr.Length Then
                        chk.Combo(i).SelectedIndex = param.SensorListArr(i) + 1
                    Else
                        chk.Combo(i).SelectedIndex = 0
                    End If

                End If
                chk.Controls.Add(chk.Combo(i))

                yPos += chk.Combo(i).Size.Height

                ' ScrSizeH records the first yPos that passes half of this form's client height,
                ' and later rows do not change it. With a client height of 600 the threshold is
                ' 300: after k rows yPos = 14 + 21k, so the value recorded is 308, after 14 rows.
                If yPos > ClientSize.Height \ 2 AndAlso ScrSizeH = 0 Then
                    ScrSizeH = yPos
                End If
            Next
        End If

        chk.Text = "Sensor index"

        ' If no row passed the threshold, the height fits all rows.
        If ScrSizeH = 0 Then ScrSizeH = yPos

        ' The dialog keeps its width. Its client height is ScrSizeH plus room for two OK-button
        ' heights.
        chk.ClientSize = New Size(chk.Size.Width, ScrSizeH + chk.OK_Button.Height * 2)
    End Sub

    ''' <summary>
    ''' Create a form with a checklist for Bit Type
    ''' </summary>
    ''' <param name="indPar">Parameter index</param>
    ''' <param name="chk">FormCheck</param>
    ''' <remarks></remarks>
    Private Sub CreateFormCheck_MultiType(ByVal indPar As Integer, ByVal chk As FormCheck)
        ' Same layout as CreateFormCheck_SensorIndex, but with 120-wide combos that offer a list
        ' type for each ParList entry of a MultiType parameter.
        Dim dev As DeviceFamily2 = DirectCast(thisDev, DeviceFamily2)
        Dim param As Parameter = DirectCast(dev.Parameters(indPar), Parameter)
        Dim parList() As String = param.ParListArr
        Dim typeList() As Parameter.ParType = param.TypeListArr
        Dim i, xPos, yPos, ScrSizeH As Integer
        Dim EnumTypes() As String = New String() {}

        xPos = 10
        yPos = 14
        ScrSizeH = 0

        chk.CheckBox1.Visible = False
        chk.CheckBox1.Enabled = False
        If Not parList Is Nothing AndAlso parList.Length > 0 Then
            ReDim chk.Lab(parList.Length - 1)
            ReDim chk.Combo(parList.Length - 1)
            For i = 0 To parList.Length - 1
                chk.Lab(i) = New Label
                chk.Lab(i).Location = New Point(xPos, yPos)
                chk.Lab(i).Size = New Size(60, 21)
                chk.Lab(i).Text = param.ParListArr(i)
                chk.Lab(i).TextAlign = ContentAlignment.MiddleLeft
                chk.Controls.Add(chk.Lab(i))

                chk.Combo(i) = New ComboBox
                chk.Combo(i).Location = New Point(xPos + chk.Lab(i).Size.Width, yPos)
                chk.Combo(i).Size = New Size(120, 21)
                chk.Combo(i).DropDownStyle = ComboBoxStyle.DropDownList

                ' GetNames lists enum names in the order of their values. Indexing this array with
                ' a ParType value therefore relies on ParType's values matching their positions,
                ' and ClickGrid's IndexOf makes the same assumption in reverse.
                EnumTypes = System.Enum.GetNames(GetType(Parameter.ParType))

                ' Each entry offers only these five list types, in this order.
                chk.Combo(i).Items.Add(EnumTypes(Parameter.ParType.List))
                chk.Combo(i).Items.Add(EnumTypes(Parameter.ParType.List_Hex))
                chk.Combo(i).Items.Add(EnumTypes(Parameter.ParType.List_Bit))
                chk.Combo(i).Items.Add(EnumTypes(Parameter.ParType.List_Hex_Bit))
                chk.Combo(i).Items.Add(EnumTypes(Parameter.ParType.ListBinary))

                ' A stored type is preselected by its name. Entries with no stored type start on
                ' the first item, List.
                If Not typeList Is Nothing AndAlso i < typeList.Length Then
                    chk.Combo(i).SelectedItem = EnumTypes(CInt(typeList(i)))
                Else
                    chk.Combo(i).SelectedIndex = 0
                End If

                chk.Controls.Add(chk.Combo(i))

                yPos += chk.Combo(i).Size.Height

                ' Same half-height limit as in CreateFormCheck_SensorIndex.
                If yPos > ClientSize.Height \ 2 AndAlso ScrSizeH = 0 Then
                    ScrSizeH = yPos
                End If
            Next
        End If

        chk.Text = "Type list"

        If ScrSizeH = 0 Then ScrSizeH = yPos

        chk.ClientSize = New Size(chk.Size.Width, ScrSizeH + chk.OK_Button.Height * 2)
    End Sub

    ''' <summary>
    ''' Builds one checkbox per ParList entry of the parameter that the sensor's Index points to.
    ''' The form's built-in CheckBox1 becomes the first checkbox, and the others are stacked below
    ''' it.
    ''' </summary>
    Private Sub CreateFormCheck_TempSensor(ByVal indSensor As Integer, ByRef chk As FormCheck)
        Dim dev As DeviceFamily2 = DirectCast(thisDev, DeviceFamily2)
        Dim sens As Sensor = DirectCast(dev.Sensor(indSensor), Sensor)
        ' Index is 1-based, so a sensor with Index 1 reads Parameters(0).
        Dim param As Parameter = DirectCast(dev.Parameters(sens.Index - 1), Parameter)
        Dim parList() As String = param.ParListArr
        Dim i As Integer

        If parList.Length > 0 Then
            ReDim chk.Check(parList.Length - 1)
            ' Check(0) is CheckBox1, which is already on the form, so only the checkboxes created
            ' in the loop are added to Controls.
            chk.Check(0) = chk.CheckBox1
            chk.Check(0).Text = parList(0)
            If Not sens.TempSensor Is Nothing AndAlso sens.TempSensor.Length > 0 Then
                ' TempSensor holds one flag per ParList entry. An entry with no flag, because the
                ' array is shorter or Nothing, starts unchecked.
                chk.Check(0).Checked = sens.TempSensor(0)
            Else
                chk.Check(0).Checked = False
            End If

            For i = 1 To parList.Length - 1
                chk.Check(i) = New CheckBox
                chk.Check(i).Text = parList(i)
                ' Each new checkbox takes the previous one's X and sits directly below its bottom
                ' edge.
                chk.Check(i).Location = New Point(chk.Check(i - 1).Location.X, chk.Check(i - 1).Location.Y + chk.Check(i - 1).Size.Height)
                chk.Controls.Add(chk.Check(i))
                If Not sens.TempSensor Is Nothing Then
                    If i < sens.TempSensor.Length Then
                        chk.Check(i).Checked = sens.TempSensor(i)
                    Else
                        chk.Check(i).Checked = False
                    End If
                Else
                    chk.Check(i).Checked = False
                End If
            Next
            chk.Text = "Temp sensor"
            ' The client height reaches the bottom of the last checkbox plus two OK-button
            ' heights.
            chk.ClientSize = New Size(chk.Size.Width, chk.Check(parList.Length - 1).Location.Y + chk.Check(parList.Length - 1).Size.Height + chk.OK_Button.Height * 2)

        Else
            ' With an empty list no checkboxes are shown, and the height is fitted to the hidden
            ' CheckBox1's position.
            chk.CheckBox1.Visible = False
            chk.ClientSize = New Size(chk.Size.Width, chk.CheckBox1.Location.Y + chk.CheckBox1.Size.Height + chk.OK_Button.Height * 2)
        End If
    End Sub

#End Region

#Region "Events"

    Private Sub FormSetDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills ComboDevice with the files in Misc.DevicePath whose extension is .dv1 or .dv2, in
        ' either case, with the extension removed. A device present under both extensions appears
        ' twice under the same name.
        Dim di As New DirectoryInfo(Misc.DevicePath)
        Dim ext As String = ""
        Dim fil = di.GetFiles()

        ComboDevice.Items.Clear()
        For i As Integer = 0 To fil.Length - 1
            ext = fil(i).Extension
            If ext.Equals(".dv1", System.StringComparison.CurrentCultureIgnoreCase) OrElse _
            ext.Equals(".dv2", System.StringComparison.CurrentCultureIgnoreCase) Then
                ComboDevice.Items.Add(Replace(fil(i).Name, ext, ""))
            End If
        Next i

        ' Selecting the first data view raises ComboData_SelectedIndexChanged. UpDateDeviceGrid
        ' returns at once there, because no device is loaded yet.
        ComboData.SelectedIndex = 0
        ' No device is selected at start, so thisDev stays Nothing until the user picks a name or
        ' creates a new device.
        ComboDevice.SelectedIndex = -1

        ' The grid's click handlers are attached here, once per Load, and are not declared with
        ' Handles.
        AddHandler DeviceGridView.CellClick, AddressOf ClickGrid
        AddHandler DeviceGridView.CellMouseClick, AddressOf MouseClickGrid

    End Sub

    Private Sub DeviceGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DeviceGridView.CellEndEdit
        ' The first visible cell is remembered so the scroll position can be restored after the
        ' refresh. The Point is used as a plain pair, with X holding the row index and Y the
        ' column index.
        Dim FirstCellAddress As New Point(DeviceGridView.FirstDisplayedCell.RowIndex, DeviceGridView.FirstDisplayedCell.ColumnIndex)
        ' In the Sensors view the grid's DataSource is the Sensor list itself, so both branches
        ' refresh the manager of the list being shown.
        If ComboData.SelectedItem.ToString.Equals("Sensors") Then
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(DirectCast(thisDev, DeviceFamily2).Sensor), CurrencyManager)
            ' Refresh makes the grid reread every row from the bound list after the edit.
            cm.Refresh()
        Else
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(DeviceGridView.DataSource), CurrencyManager)
            cm.Refresh()
        End If

        ' Scrolls back to the remembered cell, then drops the selection left after the refresh.
        DeviceGridView.FirstDisplayedCell = DeviceGridView.Rows(FirstCellAddress.X).Cells(FirstCellAddress.Y)
        DeviceGridView.ClearSelection()
    End Sub

    Private Sub BttnNewDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnNewDevice.Click
        Dim i As Integer

        ' The returned device's runtime type decides which of the two branches below sets up the
        ' side controls.
        thisDev = Misc.Inst_aDevice()
        ' This text is also the file name BttnSave_Click uses unless the user edits it.
        ComboDevice.Text = My.Resources.Messages.NewDevice

        ' Resets the view to the first data kind. If it was already selected no change event
        ' fires, which is why the grid is rebuilt explicitly at the end.
        ComboData.SelectedIndex = 0
        ComboSenPar.Items.Clear()
        ComboDpPar.Items.Clear()
        ' The Sen and dP combos list 1-based parameter numbers as strings, so a device with 4
        ' parameters offers "1" to "4".
        For i = 1 To thisDev.Parameters.Count
            ComboSenPar.Items.Add(i.ToString)
            ComboDpPar.Items.Add(i.ToString)
        Next
        ' Family1 devices use the Sen/dP combos and the temp-sensor checklist; Family2 devices
        ' hide and disable them. ComboDevice_SelectedIndexChanged repeats this setup, so the two
        ' must be changed together.
        If TypeOf (thisDev) Is DeviceFamily1 Then
            LblDeviceType.Text = "Family1"
            ComboSenPar.Visible = True
            ComboSenPar.Enabled = True
            ComboDpPar.Visible = True
            ComboDpPar.Enabled = True
            LbldP.Visible = True
            LblSen.Visible = True
            ChckLstTempPar.Visible = True
            ChckLstTempPar.Enabled = True
            ComboSenPar.Text = DirectCast(thisDev, DeviceFamily1).Sen_Par.ToString
            ComboDpPar.Text = DirectCast(thisDev, DeviceFamily1).DP_Par.ToString
        ElseIf TypeOf (thisDev) Is DeviceFamily2 Then
            LblDeviceType.Text = "Family2"
            ComboSenPar.Visible = False
            ComboSenPar.Enabled = False
            ComboDpPar.Visible = False
            ComboDpPar.Enabled = False
            LbldP.Visible = False
            LblSen.Visible = False
            ChckLstTempPar.Visible = False
            ChckLstTempPar.Enabled = False
        End If

        ' Rebuilds the grid for the new device with the current data view.
        UpDateDeviceGrid()
    End Sub

    Private Sub BttnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnAdd.Click

        ' Each branch appends a new item at the end of the list chosen in ComboData.
        If thisDev Is Nothing Then Exit Sub
        If ComboData.SelectedItem.ToString.Equals("Parameters") Then
            thisDev.Parameters.Add(New Parameter(thisDev))
            ' When the list was empty before, the grid had no DataSource and no columns for it, so
            ' it is rebuilt to bind the list. Otherwise the refresh is enough to show the new row.
            If thisDev.Parameters.Count = 1 Then UpDateDeviceGrid()
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Parameters), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("SetPoints") Then
            thisDev.SetPoints.Add(New SetPoint(thisDev))
            If thisDev.SetPoints.Count = 1 Then UpDateDeviceGrid()
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.SetPoints), CurrencyManager)
            ' For set points, a pending edit on the current row is committed before the refresh.
            cm.EndCurrentEdit()
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("ToolTips") Then
            thisDev.ToolTips.Add(New Tooltip)
            If thisDev.ToolTips.Count = 1 Then UpDateDeviceGrid()
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.ToolTips), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("Sensors") Then
            ' Sensors can only be added to a DeviceFamily2. For a Family1 device this button does
            ' nothing in the Sensors view.
            If TypeOf (thisDev) Is DeviceFamily2 Then
                Dim dev As DeviceFamily2 = DirectCast(thisDev, DeviceFamily2)
                dev.Sensor.Add(New Sensor(dev))
                If dev.Sensor.Count = 1 Then UpDateDeviceGrid()
                Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(dev.Sensor), CurrencyManager)
                cm.Refresh()
            End If
        ElseIf ComboData.SelectedItem.ToString.Equals("Processes") Then
            thisDev.Processes.Add(New Process(thisDev))
            If thisDev.Processes.Count = 1 Then UpDateDeviceGrid()
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Processes), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("IdWords") Then
            thisDev.IdWords.Add(New IdWord)
            If thisDev.IdWords.Count = 1 Then UpDateDeviceGrid()
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.IdWords), CurrencyManager)
            cm.Refresh()
        End If

    End Sub

    Private Sub BttnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnInsert.Click

        ' The new item goes at the current row's position, above that row; with no device or no
        ' current row (an empty list) nothing is inserted.
        If thisDev Is Nothing OrElse DeviceGridView.CurrentRow Is Nothing Then Exit Sub
        If ComboData.SelectedItem.ToString.Equals("Parameters") Then
            ' CurrentRow.Index is used directly as the list index, so the new item takes that
            ' position and the current item and those after it move down one.
            thisDev.Parameters.Insert(DeviceGridView.CurrentRow.Index, New Parameter(thisDev))
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Parameters), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("SetPoints") Then
            thisDev.SetPoints.Insert(DeviceGridView.CurrentRow.Index, New SetPoint(thisDev))
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.SetPoints), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("ToolTips") Then
            thisDev.ToolTips.Insert(DeviceGridView.CurrentRow.Index, New Tooltip)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.ToolTips), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("Processes") Then
            thisDev.Processes.Insert(DeviceGridView.CurrentRow.Index, New Process(thisDev))
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Processes), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("Sensors") Then
            If TypeOf (thisDev) Is DeviceFamily2 Then
                DirectCast(thisDev, DeviceFamily2).Sensor.Insert(DeviceGridView.CurrentRow.Index, New Sensor(DirectCast(thisDev, DeviceFamily2)))
                Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(DirectCast(thisDev, DeviceFamily2).Sensor), CurrencyManager)
                cm.Refresh()
            End If
        ElseIf ComboData.SelectedItem.ToString.Equals("IdWords") Then
            thisDev.IdWords.Insert(DeviceGridView.CurrentRow.Index, New IdWord)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.IdWords), CurrencyManager)
            cm.Refresh()
        End If

    End Sub

    Private Sub BttnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnDelete.Click

        ' This removes the list item at the current row; with no device or no current row nothing
        ' is removed.
        If thisDev Is Nothing OrElse DeviceGridView.CurrentRow Is Nothing Then Exit Sub
        If ComboData.SelectedItem.ToString.Equals("Parameters") Then
            ' Removes the list item at the current row's index. When the last item is removed, the
            ' grid stays bound to the now-empty list.
            thisDev.Parameters.RemoveAt(DeviceGridView.CurrentRow.Index)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Parameters), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("SetPoints") Then
            thisDev.SetPoints.RemoveAt(DeviceGridView.CurrentRow.Index)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.SetPoints), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("ToolTips") Then
            thisDev.ToolTips.RemoveAt(DeviceGridView.CurrentRow.Index)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.ToolTips), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("Processes") Then
            thisDev.Processes.RemoveAt(DeviceGridView.CurrentRow.Index)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Processes), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("IdWords") Then
            thisDev.IdWords.RemoveAt(DeviceGridView.CurrentRow.Index)
            Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.IdWords), CurrencyManager)
            cm.Refresh()
        ElseIf ComboData.SelectedItem.ToString.Equals("Sensors") Then
            If TypeOf (thisDev) Is DeviceFamily2 Then
                DirectCast(thisDev, DeviceFamily2).Sensor.RemoveAt(DeviceGridView.CurrentRow.Index)
                Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(DirectCast(thisDev, DeviceFamily2).Sensor), CurrencyManager)
                cm.Refresh()
            End If
        End If

    End Sub

    Private Sub BttnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnSave.Click

        ' An empty device name saves nothing.
        If Not ComboDevice.Text.Equals("") Then
            If TypeOf (thisDev) Is DeviceFamily1 Then
                ' The combo texts are converted with CInt, so a non-numeric entry throws before
                ' anything is saved.
                DirectCast(thisDev, DeviceFamily1).Sen_Par = CInt(ComboSenPar.Text)
                DirectCast(thisDev, DeviceFamily1).DP_Par = CInt(ComboDpPar.Text)
                ' The array has one flag per checklist entry, and an empty checklist gives an
                ' empty array. Each flag is True exactly when that index is checked.
                Dim arrTempSensor(ChckLstTempPar.Items.Count - 1) As Boolean
                DirectCast(thisDev, DeviceFamily1).TempSensor = arrTempSensor
                For i As Integer = 0 To ChckLstTempPar.Items.Count - 1
                    DirectCast(thisDev, DeviceFamily1).TempSensor(i) = ChckLstTempPar.CheckedIndices.Contains(i)
                Next
                ' Family1 devices are also written with the .dv2 extension. If the file exists the
                ' user is asked first, and answering No leaves it and the .dv1 file untouched.
                If IO.File.Exists(Misc.DevicePath & ComboDevice.Text & ".dv2") Then
                    If MsgBox(ComboDevice.Text & " " & My.Resources.Messages.alreadyExists_Overwrite_question, vbYesNo, My.Resources.Messages.Warning) = vbYes Then
                        DirectCast(thisDev, DeviceFamily1).SaveDevice(ComboDevice.Text & ".dv2")
                    Else
                        Exit Sub
                    End If
                Else
                    DirectCast(thisDev, DeviceFamily1).SaveDevice(ComboDevice.Text & ".dv2")
                End If
                ' Once the .dv2 file is written, a .dv1 file with the same name is deleted.
                If IO.File.Exists(Misc.DevicePath & ComboDevice.Text & ".dv1") Then
                    IO.File.Delete(Misc.DevicePath & ComboDevice.Text & ".dv1")
                End If

            ElseIf TypeOf (thisDev) Is DeviceFamily2 Then
                ' For Family2, answering No to the overwrite question only skips the save.
                If IO.File.Exists(Misc.DevicePath & ComboDevice.Text & ".dv2") Then
                    If MsgBox(ComboDevice.Text & " " & My.Resources.Messages.alreadyExists_Overwrite_question, vbYesNo, My.Resources.Messages.Warning) = vbYes Then
                        DirectCast(thisDev, DeviceFamily2).SaveDevice(ComboDevice.Text & ".dv2")
                    End If
                Else
                    DirectCast(thisDev, DeviceFamily2).SaveDevice(ComboDevice.Text & ".dv2")
                End If
            End If
        End If

    End Sub

    Private Sub ComboDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDevice.SelectedIndexChanged
        Dim i As Integer

        ' Loads by the name selected in the list, which was stored without an extension.
        thisDev = Device.LoadDevice(ComboDevice.SelectedItem.ToString)

        ComboSenPar.Items.Clear()
        ComboDpPar.Items.Clear()
        ' As in BttnNewDevice_Click, the Sen and dP combos list parameter numbers 1 to Count.
        For i = 1 To thisDev.Parameters.Count
            ComboSenPar.Items.Add(i.ToString)
            ComboDpPar.Items.Add(i.ToString)
        Next
        If TypeOf (thisDev) Is DeviceFamily1 Then
            LblDeviceType.Text = "Family1"
            ComboSenPar.Visible = True
            ComboSenPar.Enabled = True
            ComboDpPar.Visible = True
            ComboDpPar.Enabled = True
            LbldP.Visible = True
            LblSen.Visible = True
            ChckLstTempPar.Visible = True
            ChckLstTempPar.Enabled = True
            ComboSenPar.Text = DirectCast(thisDev, DeviceFamily1).Sen_Par.ToString
            ComboDpPar.Text = DirectCast(thisDev, DeviceFamily1).DP_Par.ToString
        ElseIf TypeOf (thisDev) Is DeviceFamily2 Then
            LblDeviceType.Text = "Family2"
            ComboSenPar.Visible = False
            ComboSenPar.Enabled = False
            ComboDpPar.Visible = False
            ComboDpPar.Enabled = False
            LbldP.Visible = False
            LblSen.Visible = False
            ChckLstTempPar.Visible = False
            ChckLstTempPar.Enabled = False
        End If

        ' Rebuilds the grid for the loaded device with the current data view.
        UpDateDeviceGrid()
    End Sub

    Private Sub ComboData_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboData.SelectedIndexChanged
        ' Switching the data view rebuilds the grid for the chosen list of thisDev.
        UpDateDeviceGrid()
    End Sub

    ''' <summary>
    ''' For Family1, stores the chosen 1-based parameter number in Sen_Par and fills the temp-sensor
    ''' checklist with that parameter's ParList entries. Entries flagged in TempSensor are checked.
    ''' </summary>
    Private Sub ComboSenPar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSenPar.SelectedIndexChanged
        Dim param As Parameter
        If TypeOf (thisDev) Is DeviceFamily1 Then
            DirectCast(thisDev, DeviceFamily1).Sen_Par = CInt(ComboSenPar.Text)
            ' A number outside 1 to Count leaves the checklist unchanged. With 5 parameters,
            ' Sen_Par 2 reads Parameters(1).
            If DirectCast(thisDev, DeviceFamily1).Sen_Par >= 1 AndAlso DirectCast(thisDev, DeviceFamily1).Sen_Par <= thisDev.Parameters.Count Then
                param = DirectCast(thisDev.Parameters(DirectCast(thisDev, DeviceFamily1).Sen_Par - 1), Parameter)
                ChckLstTempPar.Items.Clear()
                ChckLstTempPar.Items.AddRange(param.ParListArr)
                If Not DirectCast(thisDev, DeviceFamily1).TempSensor Is Nothing Then
                    For i As Integer = 0 To ChckLstTempPar.Items.Count - 1
                        ' Entries beyond TempSensor's length stay unchecked.
                        If i < DirectCast(thisDev, DeviceFamily1).TempSensor.Length AndAlso DirectCast(thisDev, DeviceFamily1).TempSensor(i) Then
                            ChckLstTempPar.SetItemChecked(i, True)
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub DeviceGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DeviceGridView.DataError
        ' Shows the binding error's message in a message box.
        MsgBox(e.Exception.Message)
    End Sub

    ''' <summary>
    ''' Actions are dispatched on the column Name set in UpDateDeviceGrid. The row index is used
    ''' directly as the index into the bound list, so grid rows must follow list order. Mono's
    ''' grid raises CellClick on a right button's press too: that one is left to MouseClickGrid.
    ''' </summary>
    Private Sub ClickGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dialogoChk As FormCheck
        Dim ind As Integer

        ' Clicks on a header (row or column index -1) are ignored.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            If DeviceGridView.Columns(e.ColumnIndex).Name = "Bitmap" AndAlso Control.MouseButtons <> Windows.Forms.MouseButtons.Right Then ' open dialog
                ind = e.RowIndex
                OpenBitmap.Filter = "Bitmaps (*.bmp)|*.bmp"
                ' The file name is cleared so the dialog does not open on the previous choice.
                OpenBitmap.FileName = ""
                If OpenBitmap.ShowDialog = DialogResult.OK Then
                    ' The Bitmap column exists only in the Parameters view, so the row indexes
                    ' Parameters.
                    DirectCast(thisDev.Parameters(ind), Parameter).Bitmap_Path = OpenBitmap.FileName
                    Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Parameters), CurrencyManager)
                    cm.Refresh()
                End If

            ElseIf DeviceGridView.Columns(e.ColumnIndex).Name = "Color" Then ' apre dialog color

                ind = e.RowIndex
                If ColorDialog.ShowDialog = DialogResult.OK Then
                    ' The Color column exists only in the Processes view, so the row indexes
                    ' Processes.
                    DirectCast(thisDev.Processes(ind), Process).LineColor = ColorDialog.Color
                    Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Processes), CurrencyManager)
                    cm.Refresh()
                End If

            ElseIf DeviceGridView.Columns(e.ColumnIndex).Name = "TempSensor" Then ' apre dialog checkbox

                If e.RowIndex >= 0 Then
                    dialogoChk = New FormCheck

                    ' The dialog is built from the sensor at the clicked row, which is a row of
                    ' the Sensors view.
                    CreateFormCheck_TempSensor(e.RowIndex, dialogoChk)

                    If dialogoChk.ShowDialog = DialogResult.OK Then
                        Dim ParList() As String
                        Dim param As Parameter
                        Dim dev As DeviceFamily2
                        Dim sens As Sensor

                        dev = CType(thisDev, DeviceFamily2)
                        sens = DirectCast(dev.Sensor(e.RowIndex), Sensor)
                        param = DirectCast(dev.Parameters(sens.Index - 1), Parameter)

                        ParList = param.ParListArr
                        ' TempSensor is grown to the ParList length while keeping its existing
                        ' flags. With 4 ParList entries and 2 stored flags it becomes 4 long. The
                        ' loop then copies every checkbox state into it by index.
                        If sens.TempSensor.Length < ParList.Length Then
                            ReDim Preserve sens.TempSensor(ParList.Length - 1)
                        End If

                        For ik As Integer = 0 To sens.TempSensor.Length - 1
                            If dialogoChk.Check(ik).Checked Then
                                sens.TempSensor(ik) = True
                            Else
                                sens.TempSensor(ik) = False
                            End If
                        Next
                    End If
                    ' The dialog is disposed whether it was confirmed or cancelled.
                    dialogoChk.Dispose()
                End If

            ElseIf DeviceGridView.Columns(e.ColumnIndex).Name = "SensorList" Then ' apre dialog
                If e.RowIndex >= 0 Then
                    dialogoChk = New FormCheck

                    Dim dev As DeviceFamily2
                    Dim Param As Parameter
                    Dim typeList() As String

                    dev = CType(thisDev, DeviceFamily2)
                    ' The SensorList column exists only in the Parameters view, so the row indexes
                    ' Parameters.
                    Param = DirectCast(dev.Parameters(e.RowIndex), Parameter)
                    ' Enum names in value order. They map a chosen combo text back to its ParType
                    ' through its position.
                    typeList = System.Enum.GetNames(GetType(Parameter.ParType))

                    ' MultiType parameters get a type choice for each entry; every other type gets
                    ' a sensor choice for each entry.
                    If Param.Type = Parameter.ParType.MultiType Then 'MultiType
                        CreateFormCheck_MultiType(e.RowIndex, dialogoChk)
                        If dialogoChk.ShowDialog = DialogResult.OK Then
                            ' A Nothing array is replaced by an empty one, so the length check
                            ' below can run.
                            If Param.TypeListArr Is Nothing Then ReDim Param.TypeListArr(-1)
                            If Param.TypeListArr.Length < Param.ParListArr.Length Then
                                ReDim Preserve Param.TypeListArr(Param.ParListArr.Length - 1)
                            End If
                            For i As Integer = 0 To Param.ParListArr.Length - 1
                                ' IndexOf turns the selected name back into its position, which is
                                ' cast to ParType. A name not in the array would give -1.
                                Param.TypeListArr(i) = CType(System.Array.IndexOf(typeList, CStr(dialogoChk.Combo(i).SelectedItem)), Parameter.ParType)
                            Next
                        End If
                        dialogoChk.Dispose()
                    Else
                        CreateFormCheck_SensorIndex(e.RowIndex, dialogoChk)
                        If dialogoChk.ShowDialog = DialogResult.OK Then

                            Dim ParList() As String

                            ParList = Param.ParListArr
                            ' As above, a Nothing array becomes empty and is then grown to one
                            ' slot per ParList entry, keeping the old values.
                            If Param.SensorListArr Is Nothing Then ReDim Param.SensorListArr(-1)
                            If Param.SensorListArr.Length < ParList.Length Then
                                ReDim Preserve Param.SensorListArr(ParList.Length - 1)
                            End If
                            For i As Integer = 0 To ParList.Length - 1
                                ' Subtracting 1 undoes the blank item's offset, so the blank
                                ' stores -1 and the first sensor stores 0.
                                Param.SensorListArr(i) = dialogoChk.Combo(i).SelectedIndex - 1
                            Next
                        End If
                        dialogoChk.Dispose()
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A right click on a Bitmap cell asks for confirmation, then clears that parameter's
    ''' Bitmap_Path to an empty string and refreshes the grid.
    ''' </summary>
    Private Sub MouseClickGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            If DeviceGridView.Columns(e.ColumnIndex).Name = "Bitmap" Then ' chiede se cancellare bitmap
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If MsgBox("Delete bitmap?", vbYesNo) = vbYes Then
                        Dim ind As Integer

                        ind = e.RowIndex
                        ' As in ClickGrid, the Bitmap column exists only in the Parameters view,
                        ' so the row indexes Parameters.
                        DirectCast(thisDev.Parameters(ind), Parameter).Bitmap_Path = ""
                        Dim cm As CurrencyManager = DirectCast(DeviceGridView.BindingContext(thisDev.Parameters), CurrencyManager)
                        cm.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

#End Region

End Class
