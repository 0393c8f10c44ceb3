''' <summary>
''' Models a device's configuration items. Parameter holds a name, an integer range, a display type
''' and an optional value list whose "min to max step" segments are expanded into single entries.
''' Process holds a name cut to four characters, a Modbus address and a line colour. Sensor points
''' through a 1-based Index at one of its DeviceFamily2 parent's Parameters and keeps one Boolean
''' flag per entry of that parameter's list. Every class keeps its parent in a NonSerialized field,
''' so after deserialization Parent must be set again before Ref_Sensor_Name, SensorList or any
''' Sensor member that reaches the parent is used. Min, Max and DefaultValue clamp against each
''' other's current values, so set the range before the default.
''' </summary>
<Serializable()> Public Class Parameter

    Public Enum ParType
        Undefined
        No_Decs
        One_Dec
        Two_Decs
        Three_Decs
        No_Decs_Temp
        One_Dec_Temp
        Text
        Time
        Hex
        MultiType ' Aggiunto da SOLLERIA (3000): questo parametro viene aggiornato da un altro myParameter, la lista dei tipi viene valorizzato di conseguenza
        Speed
        Menu
        List
        List_Hex
        List_Bit
        List_Hex_Bit
        ListBinary
    End Enum


    ''' <summary>
    ''' Bitmap_Path rescales every accepted .bmp to these 65 x 22 pixels, whatever its own size.
    ''' </summary>
    Private Const bitmapWidth As Integer = 65
    Private Const bitmapHeight As Integer = 22

    Private m_Name As String = ""
    Private m_Min As Integer = 0
    Private m_Max As Integer = 0
    Private m_ParList() As String = New String() {}
    Private m_Type As ParType = ParType.Undefined
    Private m_DefaultValue As Integer = 0
    Private m_IsReadOnly As Boolean = False
    Private m_IsWriteOnly As Boolean = False
    Private m_Bitmap As Bitmap
    ''' <summary>
    ''' NonSerialized, so this is Nothing after deserialization until Parent is assigned again.
    ''' </summary>
    <NonSerialized()> Private m_Parent As Device

    '---------------------------------------------------------------------
    ' dati per parametri GLOBALI o MULTINAME
    '---------------------------------------------------------------------
    Private m_Ref_Sensor As Integer = 0
    ''' <summary>
    ''' Only stored and returned within this class.
    ''' </summary>
    Private m_Ref_Parameter As Integer = 0
    ''' <summary>
    ''' Each entry is a 0-based index into the parent's Sensor collection and is read by SensorList.
    ''' The three-argument constructor sizes it to one zero per list entry.
    ''' </summary>
    Private m_Sensor_Index_List() As Integer = New Integer() {}
    ''' <summary>
    ''' Read by SensorList instead of the sensor indexes when Type is MultiType.
    ''' </summary>
    Private m_Type_List() As ParType = New ParType() {}

    '---------------------------------------------------------------------
    ' dati per la definizione dei parametri da salvare su file
    '---------------------------------------------------------------------
    Private m_ModbusAddress As Integer = 2001
    ''' <summary>
    ''' Default addresses; both are only stored and returned here.
    ''' </summary>
    Private m_EepromAddress As Integer = 47

    Public Property Parent() As Device
        Get
            Return m_Parent
        End Get
        Set(ByVal value As Device)
            m_Parent = value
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

    Public Property Min() As Integer
        Get
            Return m_Min
        End Get
        Set(ByVal value As Integer)
            ' Clamps against the current Max. Min and Max both start at 0, so raising the range
            ' needs Max set first: with Max 0, Min = 5 stores 0.
            If (value <= m_Max) Then
                m_Min = value
            Else
                m_Min = m_Max
            End If
        End Set
    End Property

    Public Property Max() As Integer
        Get
            Return m_Max
        End Get
        Set(ByVal value As Integer)
            ' Clamps against the current Min. With Min 3, Max = 1 stores 3.
            If (value >= m_Min) Then
                m_Max = value
            Else
                m_Max = m_Min
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------
    Public Property ParList() As String
        Get
            ' Returns the expanded list, not the text that was set: setting "A;0 to 1 step 0.5"
            ' reads back as "A;0;0.5;1.0".
            Return String.Join(";", m_ParList) ' Join è l'opposto di Split
        End Get
        Set(ByVal value As String)
            ' Carichiamo PALIST, che può contenere sia PAR singoli che range di PAR
            ' que sti ultimi hanno il formatto: "-20.0 to -10.0 step 0.1"

            Dim rangeArr() As String
            Dim tmpArr() As String
            Dim count As Integer = 0

            ' Nothing or "" leaves an empty list with Min and Max at 0.
            If Not String.IsNullOrEmpty(value) Then
                ' Carichiamo solo variabili TIPO TESTO

                ' Estraiamo tutti i parametri, separati dal carattere ";"
                rangeArr = value.Split(CChar(";"))

                ' Estraiamo sottorango 
                ' ATTENZIONE: la value può contenere sia testo semplice (nome di un Parametro) sia testo che identifica un range
                m_ParList = Nothing
                ' Segments are handled in order, so list positions follow the text and expanded
                ' ranges land in place.
                For ind As Integer = 0 To (rangeArr.Length - 1)
                    ' Estraiamo eventuali range salvati dentro ParList
                    tmpArr = getRangeParameters(rangeArr(ind))
                    ' An empty result means the segment is not a range and is stored verbatim. A
                    ' blank segment from "A;;B" or a trailing ";" therefore becomes a blank entry.
                    If (tmpArr.Length = 0) Then
                        ' Siamo in presenza di un parametro singolo (o di un range mal formattato)
                        If (m_ParList Is Nothing) Then count = 0 Else count = m_ParList.Length
                        ' m_ParList was set to Nothing above, so the first append starts from size
                        ' 0 and each later one grows the array by one slot.
                        ReDim Preserve m_ParList(count)
                        m_ParList(m_ParList.Length - 1) = rangeArr(ind)
                    Else
                        ' Siamo in presenza di un range
                        If (m_ParList Is Nothing) Then count = 0 Else count = m_ParList.Length
                        ' Grows by the whole range at once and copies its values after the current
                        ' entries.
                        ReDim Preserve m_ParList(count + tmpArr.Length - 1)
                        For indx As Integer = 0 To (tmpArr.Length - 1)
                            m_ParList(count + indx) = tmpArr(indx)
                        Next indx
                    End If
                Next ind

                ' Aggiorniamo Min e Max
                m_Min = 0
                ' Written directly, bypassing the clamping setters, so the range becomes 0 to the
                ' last list index (4 entries give 0..3). DefaultValue is not re-clamped and may
                ' fall outside.
                m_Max = m_ParList.Length - 1
            Else
                ' An empty array rather than Nothing, so ParListArr.Length and Sensor's flag
                ' sizing still work.
                ReDim m_ParList(-1)
                m_Min = 0
                m_Max = 0
            End If
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public Property Ref_Parameter() As Integer
        Get
            Return m_Ref_Parameter
        End Get
        Set(ByVal value As Integer)
            m_Ref_Parameter = value
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public Property Ref_Sensor() As Integer
        Get
            ' 1-based position in the parent's Sensor collection; 0 means no sensor.
            Return m_Ref_Sensor
        End Get
        Set(ByVal value As Integer)
            m_Ref_Sensor = value
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public Property Ref_Sensor_Name() As String
        Get
            ' Expects the parent to be a DeviceFamily2 unless Ref_Sensor is 0.
            Dim parentFamily2 As DeviceFamily2 = TryCast(m_Parent, DeviceFamily2)

            ' 0 gives "". An index within the collection gives that sensor's name (1 gives sensor
            ' 0). A larger one, such as 5 with 3 sensors, is returned as the text "5". TryCast
            ' yields Nothing for any other parent, so only the 0 case works without a
            ' DeviceFamily2 parent.
            If m_Ref_Sensor = 0 Then
                Return ""
            ElseIf parentFamily2.Sensor.Count >= m_Ref_Sensor Then
                Return CType(parentFamily2.Sensor.Item(m_Ref_Sensor - 1), Sensor).Name
            Else
                Return m_Ref_Sensor.ToString
            End If
        End Get
        Set(ByVal value As String)
            ' CType requires Parent to be a DeviceFamily2; another Device type throws
            ' InvalidCastException.
            Dim parentFamily2 As DeviceFamily2 = CType(m_Parent, DeviceFamily2)
            ' Dalla stringa ricaviamo il Sensore Index
            m_Ref_Sensor = 0
            ' The loop does not stop at a match, so the last sensor with that name wins. No match
            ' leaves 0.
            For ind As Integer = 0 To (parentFamily2.Sensor.Count - 1)
                If (CType(parentFamily2.Sensor.Item(ind), Sensor).Name.Equals(value)) Then m_Ref_Sensor = ind + 1
            Next ind
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public ReadOnly Property ParListArr() As String()
        Get
            ' Returns the internal array itself, so a caller writing into it changes this
            ' parameter's list.
            Return m_ParList
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------
    Public ReadOnly Property SensorList() As String
        Get
            ' Restituisce una stringa disponibile nel ColumnEditor
            Dim tmpArr() As String
            Dim paramSensorIndex As Integer

            ' For MultiType, lists the enum names of the type list; {One_Dec, Text} gives
            ' "One_Dec;Text".
            If (Me.Type = ParType.MultiType) Then
                ' Siamo in presenza di una lista di TIPI e non di parametri
                If ((TypeOf m_Parent Is DeviceFamily2) And Not (m_Type_List Is Nothing)) Then
                    ReDim tmpArr(m_Type_List.Length - 1)
                    For i As Integer = 0 To (tmpArr.Length - 1)
                        tmpArr(i) = m_Type_List(i).ToString
                    Next
                    Return String.Join(";", tmpArr)
                Else
                    Return ""
                End If
            Else
                ' Siamo in presenza di una lista di PARAMETRI e non di tipi
                If ((TypeOf m_Parent Is DeviceFamily2) And Not (m_Sensor_Index_List Is Nothing)) Then
                    ' Each entry picks a sensor, and that sensor's 1-based Index picks a parameter
                    ' whose name is shown. Entry 2 with Sensor(2).Index = 4 gives
                    ' Parameters(3).Name.
                    ReDim tmpArr(m_Sensor_Index_List.Length - 1)
                    For i As Integer = 0 To (tmpArr.Length - 1)
                        If (m_Sensor_Index_List(i) >= 0) Then
                            paramSensorIndex = (CType(CType(m_Parent, DeviceFamily2).Sensor(m_Sensor_Index_List(i)), Sensor)).Index - 1
                            tmpArr(i) = (CType(CType(m_Parent, DeviceFamily2).Parameters(paramSensorIndex), Parameter)).Name
                        Else
                            ' A single negative entry discards the whole list and returns "".
                            Return ""
                        End If
                    Next
                    Return String.Join(";", tmpArr)
                Else
                    Return ""
                End If
            End If
        End Get
    End Property
    '---------------------------------------------------------------------------------------------------
    Public Property SensorListArr() As Integer()
        Get
            ' The getter and setter hand over the array reference without copying.
            Return m_Sensor_Index_List
        End Get
        Set(ByVal value As Integer())
            m_Sensor_Index_List = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    Public Property TypeListArr() As ParType()
        Get
            Return m_Type_List
        End Get
        Set(ByVal value As ParType())
            m_Type_List = value
        End Set
    End Property

    Public Property Type() As ParType
        Get
            Return m_Type
        End Get
        Set(ByVal value As ParType)
            m_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Clamped to the range current at the time of the call; with Min 0 and Max 10, setting 15
    ''' stores 10. Later range changes do not re-clamp it.
    ''' </summary>
    Public Property DefaultValue() As Integer
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As Integer)
            If (value < m_Min) Then
                m_DefaultValue = m_Min
            ElseIf (value > m_Max) Then
                m_DefaultValue = m_Max
            Else
                m_DefaultValue = value
            End If
        End Set
    End Property

    '
    '   Indica che il PARAMETRO è di sola lettura da parte dell'utente e NON apparira' sulla GUI
    '
    Public Property IsReadOnly() As Boolean
        Get
            Return m_IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_IsReadOnly = value
        End Set
    End Property

    '
    '   Indica che il PARAMETRO è di "sola scrittura" da parte dell'utente e NON apparira' sulla GUI, ma verra' valorizzato all'avvio
    '   con un valore "calcolato" durante la SET DEFAULT.
    '   ATTENZIONE: sarà inoltre soggetto ad essere SCRITTO e non letto durante la CONFIGURAZIONE del STRUMENTO !!
    '
    Public Property IsWriteOnly() As Boolean
        Get
            Return m_IsWriteOnly
        End Get
        Set(ByVal value As Boolean)
            m_IsWriteOnly = value
        End Set
    End Property

    Public ReadOnly Property Bitmap() As Bitmap
        Get
            Return m_Bitmap
        End Get
    End Property

    ''' <summary>
    ''' An existing file is accepted only if its extension is exactly ".bmp", matched
    ''' case-sensitively; any other existing file leaves the previous bitmap in place. A missing
    ''' path clears it.
    ''' </summary>
    Public WriteOnly Property Bitmap_Path() As String
        Set(ByVal value As String)
            Dim bmpFile As IO.FileInfo

            If (IO.File.Exists(value)) Then
                bmpFile = New IO.FileInfo(value)
                If (bmpFile.Extension = ".bmp") Then
                    ' The loaded original is disposed once the resized copy exists, so the file is
                    ' released and only the copy is kept.
                    Using original As New Bitmap(value)
                        m_Bitmap = New Bitmap(original, bitmapWidth, bitmapHeight)
                    End Using
                    ' White pixels of the resized copy become transparent.
                    m_Bitmap.MakeTransparent(Color.White)
                End If
            Else
                m_Bitmap = Nothing
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    Public Property ModbusAddress() As Integer
        Get
            Return m_ModbusAddress
        End Get
        Set(ByVal value As Integer)
            m_ModbusAddress = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    Public Property EepromAddress() As Integer
        Get
            Return m_EepromAddress
        End Get
        Set(ByVal value As Integer)
            m_EepromAddress = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    '
    '     METODI
    '
    Public Sub New(ByVal parentDevice As Device)
        ' Only the parent is set; every other field keeps its declared default.
        m_Parent = parentDevice

    End Sub
    ''' <summary>
    ''' Min and Max are assigned directly without clamping, so a min above max is kept as given.
    ''' </summary>
    Public Sub New(ByVal parentDevice As Device, ByVal name As String, ByVal type As ParType, ByVal min As Integer, ByVal max As Integer)
        m_Name = name
        m_Type = type
        m_Min = min
        m_Max = max
        m_Parent = parentDevice

    End Sub

    ''' <summary>
    ''' A non-empty list makes a Text parameter ranging over the list indexes. Unlike the ParList
    ''' setter, segments are stored verbatim without range expansion. The sensor index list gets one
    ''' zero per entry. An empty list gives a No_Decs parameter over 0..1. Nothing throws on
    ''' .Length.
    ''' </summary>
    Public Sub New(ByVal parentDevice As Device, ByVal name As String, ByVal parlist As String)
        m_Parent = parentDevice
        m_Name = name
        If (parlist.Length > 0) Then
            m_Type = ParType.Text
            m_Min = 0
            m_Max = parlist.Split(CChar(";")).Length - 1
            m_ParList = parlist.Split(CChar(";"))
            ReDim m_Sensor_Index_List(m_ParList.Length - 1)
        Else
            m_Type = ParType.No_Decs
            m_Min = 0
            m_Max = 1
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    Private Function getRangeParameters(ByVal inputStr As String) As String()
        '   DESCRIZIONE
        '       Estrae il range di valori da un parametro (MIN TO MAX STEP STP) e li copia in un array di stringhe
        '
        '   INPUT
        '       inputStr        Stringa
        '
        '   RETURN
        '       getRangeParameters()    Array di stringhe contenente la lista di parametri

        Dim tmpArr(-1) As String
        Dim numDecimali As Integer
        ' Matches a signed number, " to ", another signed number, " step " and an unsigned step,
        ' with "." or "," decimals, ignoring case. The match may sit anywhere in the text, and
        ' text around it is ignored.
        Dim rangeRegex As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.,]\d+){0,1}( to ){1}[-]{0,1}\d+([.,]\d+){0,1}( step ){1}\d+([.,]\d+){0,1}", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim numStr As String = ""
        Dim decStr As String = ""

        numDecimali = 0
        ' Find Matches
        Dim rangeMatch As System.Text.RegularExpressions.Match = rangeRegex.Match(inputStr)
        ' Loop through Match items
        If (rangeMatch.Success) Then
            ' Leggiamo la  stringa di mtch
            numStr = rangeMatch.Value
            ' Commas become dots so the invariant-culture parse below reads "0,5" as 0.5.
            numStr = numStr.Replace(","c, "."c)

            Dim regex_numeric As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.,]\d+){0,1}")
            Dim colmatch As System.Text.RegularExpressions.MatchCollection = regex_numeric.Matches(numStr)
            ' Filled in order as min, max and step.
            Dim minmaxstep(2) As Double

            If (colmatch.Count >= 2) Then
                ' Leggiamo il numero di decimali
                ' The start's or the step's, whichever has more: "0.5 to 2.5 step 1" gives 0.5,
                ' 1.5, 2.5.
                For Each decStr In {colmatch(0).Value, colmatch(2).Value}
                    ' InStr is 1-based, so "0.25" gives 4 - 2 = 2 decimals.
                    If (InStr(decStr, ".") > 0) Then numDecimali = Math.Max(numDecimali, decStr.Length - InStr(decStr, "."))
                Next

                '   Prende il valore di min max step
                '   Prende i valori trovati e li trasforma in DOUBLE
                '   Calcola il numero di passi
                For ind As Integer = 0 To 2
                    ' The three matched numbers are taken in text order: start, end and step.
                    minmaxstep(ind) = Double.Parse(colmatch.Item(ind).Value, System.Globalization.CultureInfo.InvariantCulture)
                Next ind

                '   Scrive in tmpArr tutti i valori del range
                ReDim tmpArr(System.Math.Abs(CInt((minmaxstep(1) - minmaxstep(0)) / minmaxstep(2))))
                ' The start is not formatted to the decimal count, so "-20.0" is stored as "-20".
                ' Any culture comma is turned back into a dot.
                tmpArr(0) = CStr(minmaxstep(0)).Replace(",", ".")
                ' A descending range walks with a negated step; the entry count above already used
                ' the absolute value.
                If (minmaxstep(0) > minmaxstep(1)) Then minmaxstep(2) = -minmaxstep(2)
                For ind As Integer = 1 To (tmpArr.Length - 1)
                    ' Each value is the previous formatted text parsed back plus the step, so
                    ' every entry starts from rounded text rather than accumulating binary
                    ' floating-point error.
                    Dim tmpD As Double = Double.Parse(tmpArr(ind - 1), System.Globalization.CultureInfo.InvariantCulture) + minmaxstep(2)
                    ' 1 to 4 decimals get a matching fixed format. 0, or more than 4, falls back
                    ' to whole numbers, so a step of 0.00001 would round every entry to an
                    ' integer.
                    Select Case numDecimali
                        Case 0
                            tmpArr(ind) = String.Format("{0:####0}", tmpD)
                        Case 1
                            tmpArr(ind) = String.Format("{0:###0.0}", tmpD).Replace(",", ".")
                        Case 2
                            tmpArr(ind) = String.Format("{0:###0.00}", tmpD).Replace(",", ".")
                        Case 3
                            tmpArr(ind) = String.Format("{0:###0.000}", tmpD).Replace(",", ".")
                        Case 4
                            tmpArr(ind) = String.Format("{0:###0.0000}", tmpD).Replace(",", ".")
                        Case Else
                            tmpArr(ind) = String.Format("{0:####0}", tmpD)
                    End Select
                Next ind

            End If
        End If

        ' No match returns the empty array, which the ParList setter treats as a plain entry.
        Return tmpArr
    End Function
    '------------------------------------------------------------------------------------------------------------------------------

End Class



''' <summary>
''' Holds a process's name, Modbus address (default 1000) and line colour, plus the same optional
''' sensor reference that Parameter keeps.
''' </summary>
<Serializable()> Public Class Process

        Private m_Name As String = ""
        Private m_ModbusAddress As Integer = 1000
        Private m_LineColor As System.Drawing.Color = Color.Red
        ''' <summary>
        ''' NonSerialized, like Parameter's parent; it must be set again after deserialization.
        ''' </summary>
        <NonSerialized()> Private m_Parent As Device
        '---------------------------------------------------------------------
        ' dati per parametri GLOBALI o MULTINAME
        '---------------------------------------------------------------------
        Private m_Ref_Sensor As Integer = 0
        ''' <summary>
        ''' Only stored and returned within this class.
        ''' </summary>
        Private m_Ref_Parameter As Integer = 0

    '---------------------------------------------------------------------------------------------------
    Public Property Ref_Sensor() As Integer
        Get
            Return m_Ref_Sensor
        End Get
        Set(ByVal value As Integer)
            m_Ref_Sensor = value
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public Property Ref_Sensor_Name() As String
        Get
            Dim parentFamily2 As DeviceFamily2 = TryCast(m_Parent, DeviceFamily2)

            ' Same lookup as Parameter.Ref_Sensor_Name: 0 gives "", an index in range gives that
            ' sensor's name, and a larger index gives its number as text.
            If (m_Ref_Sensor = 0) Then
                Return ""
            ElseIf (parentFamily2.Sensor.Count >= m_Ref_Sensor) Then
                Return CType(parentFamily2.Sensor.Item(m_Ref_Sensor - 1), Sensor).Name
            Else
                Return m_Ref_Sensor.ToString
            End If
        End Get
        Set(ByVal value As String)
            ' Requires a DeviceFamily2 parent; the last sensor whose name matches wins, and no
            ' match leaves 0.
            Dim parentFamily2 As DeviceFamily2 = CType(m_Parent, DeviceFamily2)
            ' Dalla stringa ricaviamo il Sensore Index
            m_Ref_Sensor = 0
            For ind As Integer = 0 To (parentFamily2.Sensor.Count - 1)
                If (CType(parentFamily2.Sensor.Item(ind), Sensor).Name.Equals(value)) Then m_Ref_Sensor = ind + 1
            Next ind
        End Set
    End Property
    '----------------------------------------------------------------------------------
    Public Property Ref_Parameter() As Integer
            Get
                Return m_Ref_Parameter
            End Get
            Set(ByVal value As Integer)
                m_Ref_Parameter = value
            End Set
        End Property

        '---------------------------------------------------------------------------------------------------

        Public Property Parent() As Device
            Get
                Return m_Parent
            End Get
            Set(ByVal value As Device)
                m_Parent = value
            End Set
        End Property

        Public Sub New(ByVal parentDevice As Device)
            m_Parent = parentDevice
        End Sub

        '
        '  CARTERISTICHE DEL PROCESSO
        '
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                ' Names longer than four characters are cut, so "Pressure" is stored as "Pres".
                ' Nothing throws on .Length.
                If value.Length > 4 Then value = value.Substring(0, 4)
                m_Name = value
            End Set
        End Property

        Public Property ModbusAddress() As Integer
            Get
                Return m_ModbusAddress
            End Get
            Set(ByVal value As Integer)
                m_ModbusAddress = value
            End Set
        End Property

        Public Property LineColor() As Color
            Get
                Return m_LineColor
            End Get
            Set(ByVal value As Color)
                m_LineColor = value
            End Set
        End Property

    End Class


    '---------------------------------------------------------------------------------------------------
    ' INIZIO CLASSE SENSORE
    '---------------------------------------------------------------------------------------------------
    <Serializable()> Public Class Sensor

    ''' <summary>
    ''' 1-based position in the parent's Parameters. The default of 1 means the constructor reads
    ''' the first parameter.
    ''' </summary>
    Private m_Index As Integer = 1
        ''' <summary>
        ''' Only stored and returned within this class.
        ''' </summary>
        Private m_DP As Integer = 2
        ''' <summary>
        ''' One flag per entry of the indexed parameter's list. It is reallocated, all False,
        ''' whenever Index accepts a value.
        ''' </summary>
        Private m_TempSensor() As Boolean = New Boolean() {}
        Private m_Min As Integer = 0
        ''' <summary>
        ''' Default range 0..99. Min and Max clamp against each other only while Indexed is False.
        ''' </summary>
        Private m_Max As Integer = 99
        Private m_Indexed As Boolean = False
        <NonSerialized()> Private m_Parent As DeviceFamily2

        Public Property Index() As Integer
            Get
                Return m_Index
            End Get
            Set(ByVal value As Integer)
                ' Only 1 up to Parameters.Count is accepted; other values are ignored and keep
                ' the old index. An accepted value reallocates the flags without Preserve, so all
                ' reset to False, sized to the new parameter's list.
                If ((value > 0) AndAlso (value <= m_Parent.Parameters.Count)) Then
                    m_Index = value
                    '-------------------------------------------------------
                    ' Inizializziamo la lista dei sensori
                    '-------------------------------------------------------
                    ReDim m_TempSensor(CType(m_Parent.Parameters.Item(m_Index - 1), Parameter).ParListArr.Length - 1)
                End If
            End Set
        End Property

        Public Property DP() As Integer
            Get
                Return m_DP
            End Get
            Set(ByVal value As Integer)
                m_DP = value
            End Set
        End Property

        Public Property TempSensor() As Boolean()
            Get
                Return m_TempSensor
            End Get
            Set(ByVal value As Boolean())
                m_TempSensor = value
            End Set
        End Property

        ''' <summary>
        ''' Produces "entry: flag" pairs in list order. For list {"A","B"} with flags {True}, the
        ''' result is "A: True; B: False", since missing flags count as False. An empty list gives
        ''' "".
        ''' </summary>
        Public ReadOnly Property TempSensorString() As String
            Get
                Dim currPar As Parameter
                Dim tmpStr As String = ""

                ' m_Index - 1 because Index is 1-based; a parameter removed from the parent after
                ' Index was set makes this lookup fail.
                currPar = m_Parent.Parameters.Item(m_Index - 1)
                If (currPar.ParListArr.Length > 0) Then
                    For ind As Integer = 0 To (currPar.ParListArr.Length - 1)
                        If (ind < m_TempSensor.Length) Then
                            If (m_TempSensor(ind)) Then
                                tmpStr = tmpStr & currPar.ParListArr(ind) & ": True"
                            Else
                                tmpStr = tmpStr & currPar.ParListArr(ind) & ": False"
                            End If
                        Else
                            tmpStr = tmpStr & currPar.ParListArr(ind) & ": False"
                        End If
                        tmpStr += "; "
                    Next ind
                    ' Drops the "; " left after the last pair.
                    tmpStr = tmpStr.Remove(tmpStr.Length - 2, 2)
                End If

                Return tmpStr

            End Get
        End Property


        ''' <summary>
        ''' Ritorna la stringa NOME associata al Parameter puntato dall'Index. Se fallisce ritorna ""
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Name() As String
            Get
                ' Re-checked because the parent's parameter list may have shrunk since Index was
                ' accepted; out of range gives "".
                If ((Index > 0) AndAlso (Index <= m_Parent.Parameters.Count)) Then
                    Return CType(m_Parent.Parameters.Item(m_Index - 1), Parameter).Name
                Else
                    Return ""
                End If
            End Get
        End Property

        Public Property Parent() As DeviceFamily2
            Get
                Return m_Parent
            End Get
            Set(ByVal value As DeviceFamily2)
                m_Parent = value
            End Set
        End Property

        Public Property Min() As Integer
            Get
                Return m_Min
            End Get
            Set(ByVal value As Integer)
                ' While Indexed, any value is stored and the Min <= Max clamping is skipped.
                If (m_Indexed) Then
                    ' è indicizzato sul vettore dei parametri
                    m_Min = value
                ElseIf (value <= m_Max) Then
                    m_Min = value
                Else
                    m_Min = m_Max
                End If
            End Set
        End Property

        Public Property Max() As Integer
            Get
                Return m_Max
            End Get
            Set(ByVal value As Integer)
                ' Same as Min: clamping against Min applies only while Indexed is False.
                If (m_Indexed) Then
                    ' è indicizzato sul vettore dei parametri
                    m_Max = value
                ElseIf (value >= m_Min) Then
                    m_Max = value
                Else
                    m_Max = m_Min
                End If
            End Set
        End Property

        Public Property Indexed() As Boolean
            Get
                Return m_Indexed
            End Get
            Set(ByVal value As Boolean)
                m_Indexed = value
            End Set
        End Property

        Public Sub New(ByVal parentDevice As DeviceFamily2)
            ' Passaggio implicito di parametro
            m_Parent = parentDevice
            ' Sizes the flags, all False, to the first parameter's list, since Index starts at 1.
            ' The parent must be a DeviceFamily2 holding at least one parameter.
            ReDim m_TempSensor(CType(m_Parent.Parameters.Item(m_Index - 1), Parameter).ParListArr.Length - 1)
        End Sub
    End Class
