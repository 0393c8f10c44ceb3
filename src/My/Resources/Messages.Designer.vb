Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Messages
        
        Private Shared resourceMan As System.Resources.ResourceManager
        
        Private Shared resourceCulture As System.Globalization.CultureInfo
        
        <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("PelraBex.Messages", GetType(Messages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add.
        '''</summary>
        Friend Shared ReadOnly Property Add() As String
            Get
                Return ResourceManager.GetString("Add", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device already exists in the list! Do you want to overwrite the existing one?.
        '''</summary>
        Friend Shared ReadOnly Property alreadyExists_Overwrite_question() As String
            Get
                Return ResourceManager.GetString("alreadyExists_Overwrite_question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auto Scale.
        '''</summary>
        Friend Shared ReadOnly Property Auto_() As String
            Get
                Return ResourceManager.GetString("Auto_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Baudrate.
        '''</summary>
        Friend Shared ReadOnly Property Baudrate() As String
            Get
                Return ResourceManager.GetString("Baudrate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Bitmap Image (*.bmp)|*.bmp.
        '''</summary>
        Friend Shared ReadOnly Property Bitmap() As String
            Get
                Return ResourceManager.GetString("Bitmap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Bitmap Images (*.bmp)|*.bmp.
        '''</summary>
        Friend Shared ReadOnly Property Bitmaps() As String
            Get
                Return ResourceManager.GetString("Bitmaps", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Color.
        '''</summary>
        Friend Shared ReadOnly Property Color() As String
            Get
                Return ResourceManager.GetString("Color", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to COM.
        '''</summary>
        Friend Shared ReadOnly Property COM() As String
            Get
                Return ResourceManager.GetString("COM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up the localized company name.
        '''</summary>
        Friend Shared ReadOnly Property CompanyName() As String
            Get
                Return ResourceManager.GetString("CompanyName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scanning the COM ports...
        '''</summary>
        Friend Shared ReadOnly Property COMscanning() As String
            Get
                Return ResourceManager.GetString("COMscanning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Configurations.
        '''</summary>
        Friend Shared ReadOnly Property Configurations() As String
            Get
                Return ResourceManager.GetString("Configurations", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to continue the interrupted reading?.
        '''</summary>
        Friend Shared ReadOnly Property Continue_interr() As String
            Get
                Return ResourceManager.GetString("Continue_interr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up the localized copyright notice.
        '''</summary>
        Friend Shared ReadOnly Property Copyright() As String
            Get
                Return ResourceManager.GetString("Copyright", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cross Hairs.
        '''</summary>
        Friend Shared ReadOnly Property Crosshairs() As String
            Get
                Return ResourceManager.GetString("Crosshairs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Default Value.
        '''</summary>
        Friend Shared ReadOnly Property DefaultValue() As String
            Get
                Return ResourceManager.GetString("DefaultValue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Delete.
        '''</summary>
        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Device.
        '''</summary>
        Friend Shared ReadOnly Property Device() As String
            Get
                Return ResourceManager.GetString("Device", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DEVICE.
        '''</summary>
        Friend Shared ReadOnly Property DeviceName() As String
            Get
                Return ResourceManager.GetString("DeviceName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save Device - Current Operating .
        '''</summary>
        Friend Shared ReadOnly Property DeviceOpReading() As String
            Get
                Return ResourceManager.GetString("DeviceOpReading", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Download Documentation (.pdf).
        '''</summary>
        Friend Shared ReadOnly Property DownloadPdf() As String
            Get
                Return ResourceManager.GetString("DownloadPdf", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Devices Parameters.
        '''</summary>
        Friend Shared ReadOnly Property DPparameter() As String
            Get
                Return ResourceManager.GetString("DPparameter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to EEPROM Address.
        '''</summary>
        Friend Shared ReadOnly Property EepromAddress() As String
            Get
                Return ResourceManager.GetString("EepromAddress", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Electronics Ltd..
        '''</summary>
        Friend Shared ReadOnly Property Electronics() As String
            Get
                Return ResourceManager.GetString("Electronics", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error writing parameter..
        '''</summary>
        Friend Shared ReadOnly Property ErrorWritingParameter() As String
            Get
                Return ResourceManager.GetString("ErrorWritingParameter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error writing setpoint.
        '''</summary>
        Friend Shared ReadOnly Property ErrorWritingSetpoint() As String
            Get
                Return ResourceManager.GetString("ErrorWritingSetpoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export the data to file....
        '''</summary>
        Friend Shared ReadOnly Property ExportDataToFile() As String
            Get
                Return ResourceManager.GetString("ExportDataToFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Insert.
        '''</summary>
        Friend Shared ReadOnly Property Insert() As String
            Get
                Return ResourceManager.GetString("Insert", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Man.
        '''</summary>
        Friend Shared ReadOnly Property Man() As String
            Get
                Return ResourceManager.GetString("Man", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Maximum.
        '''</summary>
        Friend Shared ReadOnly Property Max() As String
            Get
                Return ResourceManager.GetString("Max", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Minimum.
        '''</summary>
        Friend Shared ReadOnly Property Min() As String
            Get
                Return ResourceManager.GetString("Min", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Modbus Address.
        '''</summary>
        Friend Shared ReadOnly Property ModbusAddress() As String
            Get
                Return ResourceManager.GetString("ModbusAddress", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name.
        '''</summary>
        Friend Shared ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Device.
        '''</summary>
        Friend Shared ReadOnly Property NewDevice() As String
            Get
                Return ResourceManager.GetString("NewDevice", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Connection.
        '''</summary>
        Friend Shared ReadOnly Property NoConnection() As String
            Get
                Return ResourceManager.GetString("NoConnection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Devices loaded.
        '''</summary>
        Friend Shared ReadOnly Property NoDevices() As String
            Get
                Return ResourceManager.GetString("NoDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to OK.
        '''</summary>
        Friend Shared ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &OK.
        '''</summary>
        Friend Shared ReadOnly Property OK_excl_COM() As String
            Get
                Return ResourceManager.GetString("OK_excl_COM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open.
        '''</summary>
        Friend Shared ReadOnly Property Open() As String
            Get
                Return ResourceManager.GetString("Open", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Page Setup.
        '''</summary>
        Friend Shared ReadOnly Property PageSetup() As String
            Get
                Return ResourceManager.GetString("PageSetup", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pan.
        '''</summary>
        Friend Shared ReadOnly Property Pan() As String
            Get
                Return ResourceManager.GetString("Pan", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Parameters.
        '''</summary>
        Friend Shared ReadOnly Property Parameters() As String
            Get
                Return ResourceManager.GetString("Parameters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Modify Parameters.
        '''</summary>
        Friend Shared ReadOnly Property ParModify() As String
            Get
                Return ResourceManager.GetString("ParModify", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Plot.
        '''</summary>
        Friend Shared ReadOnly Property Plot() As String
            Get
                Return ResourceManager.GetString("Plot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Preview.
        '''</summary>
        Friend Shared ReadOnly Property Preview() As String
            Get
                Return ResourceManager.GetString("Preview", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print.
        '''</summary>
        Friend Shared ReadOnly Property Print() As String
            Get
                Return ResourceManager.GetString("Print", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Processes.
        '''</summary>
        Friend Shared ReadOnly Property Processes() As String
            Get
                Return ResourceManager.GetString("Processes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PelraBex.
        '''</summary>
        Friend Shared ReadOnly Property ProductName() As String
            Get
                Return ResourceManager.GetString("ProductName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to READ.
        '''</summary>
        Friend Shared ReadOnly Property Read() As String
            Get
                Return ResourceManager.GetString("Read", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  Reading Slave.
        '''</summary>
        Friend Shared ReadOnly Property ReadingSlave() As String
            Get
                Return ResourceManager.GetString("ReadingSlave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save Changes in .
        '''</summary>
        Friend Shared ReadOnly Property SaveChangesIn() As String
            Get
                Return ResourceManager.GetString("SaveChangesIn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to save the changes in the actual configuration?.
        '''</summary>
        Friend Shared ReadOnly Property SaveChangesInActualConfiguration() As String
            Get
                Return ResourceManager.GetString("SaveChangesInActualConfiguration", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save Image....
        '''</summary>
        Friend Shared ReadOnly Property SaveImage() As String
            Get
                Return ResourceManager.GetString("SaveImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sensor Parameter.
        '''</summary>
        Friend Shared ReadOnly Property SensorParameter() As String
            Get
                Return ResourceManager.GetString("SensorParameter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Serial Port.
        '''</summary>
        Friend Shared ReadOnly Property SerialPort() As String
            Get
                Return ResourceManager.GetString("SerialPort", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Set Device.
        '''</summary>
        Friend Shared ReadOnly Property SetDevice() As String
            Get
                Return ResourceManager.GetString("SetDevice", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SetPoints.
        '''</summary>
        Friend Shared ReadOnly Property SetPoints() As String
            Get
                Return ResourceManager.GetString("SetPoints", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show Parameters / SetPoints.
        '''</summary>
        Friend Shared ReadOnly Property ShowParameters_SetPoints() As String
            Get
                Return ResourceManager.GetString("ShowParameters_SetPoints", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Slave ID.
        '''</summary>
        Friend Shared ReadOnly Property SlaveID() As String
            Get
                Return ResourceManager.GetString("SlaveID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to START.
        '''</summary>
        Friend Shared ReadOnly Property START() As String
            Get
                Return ResourceManager.GetString("START", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status.
        '''</summary>
        Friend Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Communication error.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_CommunicationError() As String
            Get
                Return ResourceManager.GetString("Status_colon_CommunicationError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Interrupted Read.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_InterruptedRead() As String
            Get
                Return ResourceManager.GetString("Status_colon_InterruptedRead", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Interrupted Write.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_InterruptedWrite() As String
            Get
                Return ResourceManager.GetString("Status_colon_InterruptedWrite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Ready.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_Ready() As String
            Get
                Return ResourceManager.GetString("Status_colon_Ready", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Serial port error.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_SerialPortError() As String
            Get
                Return ResourceManager.GetString("Status_colon_SerialPortError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Successful Read.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_SuccessfulRead() As String
            Get
                Return ResourceManager.GetString("Status_colon_SuccessfulRead", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Status: Successful Write.
        '''</summary>
        Friend Shared ReadOnly Property Status_colon_SuccessfulWrite() As String
            Get
                Return ResourceManager.GetString("Status_colon_SuccessfulWrite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to stop.
        '''</summary>
        Friend Shared ReadOnly Property STOP_() As String
            Get
                Return ResourceManager.GetString("STOP_", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Text.
        '''</summary>
        Friend Shared ReadOnly Property Text() As String
            Get
                Return ResourceManager.GetString("Text", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ToolTips.
        '''</summary>
        Friend Shared ReadOnly Property ToolTips() As String
            Get
                Return ResourceManager.GetString("ToolTips", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Type.
        '''</summary>
        Friend Shared ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString("Type", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Value.
        '''</summary>
        Friend Shared ReadOnly Property Value() As String
            Get
                Return ResourceManager.GetString("Value", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version.
        '''</summary>
        Friend Shared ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning.
        '''</summary>
        Friend Shared ReadOnly Property Warning() As String
            Get
                Return ResourceManager.GetString("Warning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning: the selected device seems to be not corresponding! Do you want to export these device file or the device file selected?.
        '''</summary>
        Friend Shared ReadOnly Property Warning_colon_SelDeviceNotCorr() As String
            Get
                Return ResourceManager.GetString("Warning_colon_SelDeviceNotCorr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to WRITE.
        '''</summary>
        Friend Shared ReadOnly Property Write() As String
            Get
                Return ResourceManager.GetString("Write", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  Writing slave parameters..
        '''</summary>
        Friend Shared ReadOnly Property WritingSlave() As String
            Get
                Return ResourceManager.GetString("WritingSlave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The devices configuration file is wrong or not present..
        '''</summary>
        Friend Shared ReadOnly Property WrongConfFile() As String
            Get
                Return ResourceManager.GetString("WrongConfFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wrong Value or Settings.
        '''</summary>
        Friend Shared ReadOnly Property WrongValueOrSettings() As String
            Get
                Return ResourceManager.GetString("WrongValueOrSettings", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Zoom In/Out.
        '''</summary>
        Friend Shared ReadOnly Property ZoomInOut() As String
            Get
                Return ResourceManager.GetString("ZoomInOut", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Zoom Out All.
        '''</summary>
        Friend Shared ReadOnly Property ZoomOutAll() As String
            Get
                Return ResourceManager.GetString("ZoomOutAll", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
