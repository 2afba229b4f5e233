' Holds image metadata in four XPO tables: GPS position, IPTC caption fields, camera EXIF settings
' and ten free user fields. Rational EXIF values are stored as paired numerator/denominator
' integer columns. Non-persistent eRational properties rebuild or split those columns on each
' access. Copy methods give shallow clones, and IPTCData.BatchUpdate merges the non-empty fields
' of another record. The IPTC, EXIF and user records call dbUtilities.TrimData before saving,
' which shortens each persistent string to its mapped column size and logs what it cut.
Imports DevExpress.Xpo

Namespace imageDB
    ''' <summary>
    ''' Stores the GPS fix for one image. The degree/minute/second parts and the time are kept only
    ''' in memory. The decimal GPSLatitude, GPSLongitude and GPSAltitude and the reference strings
    ''' are saved.
    ''' </summary>
    <MapTo("Image_GPS_Data")> Public Class GPSData : Inherits XPObject
        Public bGPSExists As Boolean
        <Size(32)> Public sGPSLatRef As String
        ''' <summary>
        ''' NonPersistent means this is never written to the table, so a record loaded from the
        ''' database holds only the fresh GPSInfo from this initializer.
        ''' </summary>
        <NonPersistent()> Public lGPSLattitude As exifCode.GPSInfo = New exifCode.GPSInfo
        <Size(32)> Public sGPSLongRef As String
        <NonPersistent()> Public lGPSLongitude As exifCode.GPSInfo = New exifCode.GPSInfo
        <Size(32)> Public sGPSAltRef As String
        ''' <summary>
        ''' These are the numerator and denominator columns behind lGPSAltitude; the property below
        ''' reads and writes only these two fields.
        ''' </summary>
        Public lGPSAltitude_N As Integer
        Public lGPSAltitude_D As Integer
        ''' <summary>
        ''' Inside Get, assigning to the property name sets its return value, so each read returns a
        ''' new eRational built from the two columns. Changing Numerator on the returned object is
        ''' not stored; to write, assign a whole eRational.
        ''' </summary>
        <NonPersistent()> Public Property lGPSAltitude() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lGPSAltitude_N
                r.Denominator = lGPSAltitude_D
                lGPSAltitude = r
                Return lGPSAltitude
            End Get
            Set(ByVal Value As exifCode.eRational)
                lGPSAltitude_N = Value.Numerator
                lGPSAltitude_D = Value.Denominator
            End Set

        End Property
        <NonPersistent()> Public lGPSTime As exifCode.GPSTime = New exifCode.GPSTime
        <Size(32)> Public sGPSSatellites As String
        <Size(32)> Public sGPSMapDatum As String
        Public GPSLatitude As Double
        Public GPSLongitude As Double
        Public GPSAltitude As Double

        ''' <summary>
        ''' MemberwiseClone makes a shallow copy. Value fields are duplicated, but the nested
        ''' GPSInfo and GPSTime objects and the session reference are shared with the original, so
        ''' editing lGPSLattitude.Degrees on the copy changes both.
        ''' </summary>
        Friend Function Copy() As GPSData
            Dim data As GPSData
            data = CType(Me.MemberwiseClone(), GPSData)
            Return data
        End Function

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        ''' <summary>
        ''' XPO calls this for newly created objects, not for objects loaded from the database. It
        ''' creates any missing nested object, then sets each latitude, longitude and altitude
        ''' rational to 0/1: a zero value with a non-zero denominator.
        ''' </summary>
        Public Overrides Sub AfterConstruction()
            With Me
                If (.lGPSAltitude Is Nothing) Then .lGPSAltitude = New exifCode.eRational
                Dim rAlt As New exifCode.eRational
                rAlt.Numerator = 0
                rAlt.Denominator = 1
                ' This goes through the setter, so lGPSAltitude_N becomes 0 and lGPSAltitude_D
                ' becomes 1.
                .lGPSAltitude = rAlt
                If (.lGPSLattitude Is Nothing) Then .lGPSLattitude = New exifCode.GPSInfo
                If (.lGPSLattitude.Degrees Is Nothing) Then .lGPSLattitude.Degrees = New exifCode.eRational
                .lGPSLattitude.Degrees.Numerator = 0
                .lGPSLattitude.Degrees.Denominator = 1
                If (.lGPSLattitude.Minutes Is Nothing) Then .lGPSLattitude.Minutes = New exifCode.eRational
                .lGPSLattitude.Minutes.Numerator = 0
                .lGPSLattitude.Minutes.Denominator = 1
                If (.lGPSLattitude.Seconds Is Nothing) Then .lGPSLattitude.Seconds = New exifCode.eRational
                .lGPSLattitude.Seconds.Numerator = 0
                .lGPSLattitude.Seconds.Denominator = 1
                If (.lGPSLongitude Is Nothing) Then .lGPSLongitude = New exifCode.GPSInfo
                If (.lGPSLongitude.Degrees Is Nothing) Then .lGPSLongitude.Degrees = New exifCode.eRational
                .lGPSLongitude.Degrees.Numerator = 0
                .lGPSLongitude.Degrees.Denominator = 1
                If (.lGPSLongitude.Minutes Is Nothing) Then .lGPSLongitude.Minutes = New exifCode.eRational
                .lGPSLongitude.Minutes.Numerator = 0
                .lGPSLongitude.Minutes.Denominator = 1
                If (.lGPSLongitude.Seconds Is Nothing) Then .lGPSLongitude.Seconds = New exifCode.eRational
                .lGPSLongitude.Seconds.Numerator = 0
                .lGPSLongitude.Seconds.Denominator = 1
                If (.lGPSAltitude Is Nothing) Then .lGPSAltitude = New exifCode.eRational
                .lGPSAltitude.Numerator = 0
                .lGPSAltitude.Denominator = 1
            End With

        End Sub

    End Class

    <MapTo("Image_IPTC_Data")> Public Class IPTCData : Inherits XPBaseObject
        <Key(AutoGenerate:=True)> Public OID As Integer
        <Size(32)> Public Object_Name As String
        <Size(32)> Public Urgency As String
        <Size(32)> Public Category As String
        <Size(128)> Public Special_Instructions As String
        <Size(32)> Public Creation_Date As String
        <Size(32)> Public Creation_Time As String
        <Size(32)> Public Originating_Program As String
        <Size(128)> Public Byline As String
        <Size(32)> Public ByTitle As String
        <Size(32)> Public City As String
        <Size(32)> Public State As String
        <Size(32)> Public Country_0 As String
        <Size(32)> Public Country_1 As String
        <Size(32)> Public Transref As String
        <Size(128)> Public Headline As String
        <Size(128)> Public Credit As String
        <Size(32)> Public Source As String
        <Size(1024)> Public Caption As String
        <Size(32)> Public Caption_Writer As String
        <Size(128)> Public Copyright As String
        ''' <summary>
        ''' Makes a shallow clone, OID included, so the copy carries the original's key and session.
        ''' </summary>
        Public Function Copy() As IPTCData
            Dim data As IPTCData
            data = CType(Me.MemberwiseClone(), IPTCData)
            Return data
        End Function
        ''' <summary>
        ''' Merges another record into this one field by field. A field is replaced only when the
        ''' new value is non-empty, and because VB compares Nothing as equal to "", null fields are
        ''' skipped too. For example, newData with Headline "Storm" and Caption "" sets Headline and
        ''' leaves Caption as it was. A field cannot be cleared through this method.
        ''' </summary>
        Friend Sub BatchUpdate(ByVal newData As IPTCData)
            With newData
                If (.Object_Name <> "") Then Object_Name = .Object_Name
                If (.Urgency <> "") Then Urgency = .Urgency
                If (.Category <> "") Then Category = .Category
                If (.Special_Instructions <> "") Then Special_Instructions = .Special_Instructions
                If (.Creation_Date <> "") Then Creation_Date = .Creation_Date
                If (.Creation_Time <> "") Then Creation_Time = .Creation_Time
                If (.Originating_Program <> "") Then Originating_Program = .Originating_Program
                If (.Byline <> "") Then Byline = .Byline
                If (.ByTitle <> "") Then ByTitle = .ByTitle
                If (.City <> "") Then City = .City
                If (.State <> "") Then State = .State
                If (.Country_0 <> "") Then Country_0 = .Country_0
                If (.Country_1 <> "") Then Country_1 = .Country_1
                If (.Transref <> "") Then Transref = .Transref
                If (.Headline <> "") Then Headline = .Headline
                If (.Credit <> "") Then Credit = .Credit
                If (.Source <> "") Then Source = .Source
                If (.Caption <> "") Then Caption = .Caption
                If (.Caption_Writer <> "") Then Caption_Writer = .Caption_Writer
                If (.Copyright <> "") Then Copyright = .Copyright
            End With

        End Sub
        Protected Overrides Sub BeforeSave()
            MyBase.BeforeSave()
            dbUtilities.TrimData(Me)
        End Sub
        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
    End Class
    ''' <summary>
    ''' Holds the camera settings for one image. Each rational EXIF value is saved as an _N/_D
    ''' integer pair and exposed through a matching eRational property further down. aCanonCF and
    ''' aColorBalance stay in memory only.
    ''' </summary>
    <MapTo("Image_EXIF_Data")> Public Class EXIFData : Inherits XPBaseObject
        <Key(AutoGenerate:=True)> Public OID As Integer
        ''' <summary>
        ''' These are the numerator and denominator behind lEComp; the other _N/_D pairs below
        ''' follow the same pattern.
        ''' </summary>
        Public lEComp_N As Integer
        Public lEComp_D As Integer

        <Size(255)> Public Description As String
        <Size(128)> Public Copyright As String
        <Size(32)> Public Artist As String
        <Size(32)> Public DateTime As String
        <Size(32)> Public SubSecond As String
        Public iColorSpace As Short
        <Size(32)> Public ColorSpace As String
        <Size(32)> Public LightSource As String
        Public LensType As Short
        <Size(32)> Public FocusMode As String
        <Size(32)> Public FlashSetting As String
        <Size(32)> Public FlashMode As String
        Public FlashStandardMode As Integer
        <Size(128)> Public OwnerName As String
        ''' <summary>
        ''' This NonPersistent array is never saved, so it is Nothing on a loaded record until code
        ''' fills it.
        ''' </summary>
        <NonPersistent()> Public aCanonCF() As Short

        Public Program As Short
        Public Iso As Integer
        Public NikonISO As Integer
        Public NikonDistance As Integer
        Public NR As String
        Public Orientation As Integer

        Public lFStop_N As Integer
        Public lFStop_D As Integer
        Public lShutter_N As Integer
        Public lShutter_D As Integer
        Public lFocal_N As Integer
        Public lFocal_D As Integer
        Public lDPI_N As Integer
        Public lDPI_D As Integer
        Public Flash As Short
        Public lFComp_N As Integer
        Public lFComp_D As Integer
        Public lMaxAperture_N As Integer
        Public lMaxAperture_D As Integer
        Public MeteringMode As Short
        <Size(32)> Public WB As String
        Public WBAdj As Short
        <Size(32)> Public Quality As String
        <Size(32)> Public Tone As String
        <Size(32)> Public Color As String
        <Size(32)> Public Sharpen As String

        <Size(32)> Public Sensor As String
        <Size(128)> Public Make As String
        <Size(128)> Public Model As String
        <Size(32)> Public CameraVersion As String
        <Size(32)> Public AFPos As String
        Public BiasArray_RBias As Single
        Public BiasArray_GBias As Single
        Public BiasArray_BBias As Single
        Public BiasArray_OBias As Single

        ''' <summary>
        ''' This is also not saved; each instance starts with its own new ColorBalanceArray.
        ''' </summary>
        <NonPersistent()> Public aColorBalance As New exifCode.ColorBalanceArray
        Public TurboOff As Integer
        Public TurboLen As Integer
        ''' <summary>
        ''' Both dimensions default to 0, so TurboResolution reports 0 until they are set.
        ''' </summary>
        Public TurboHeight As Integer = 0
        Public TurboWidth As Integer = 0
        Public JPEGOff As Integer
        Public JPEGLen As Integer
        Public Hue As Short

        Public lEDiff_N As Integer
        Public lEDiff_D As Integer
        Public SerialNumber As Integer
        <Size(32)> Public SerialNumberString As String
        Public lFocalMin_N As Integer
        Public lFocalMin_D As Integer
        Public lFocalMax_N As Integer
        Public lFocalMax_D As Integer
        Public lApMaxWide_N As Integer
        Public lApMaxWide_D As Integer
        Public lApMaxLong_N As Integer
        Public lApMaxLong_D As Integer

        ''' <summary>
        ''' Uses the same rebuild-on-read pattern as the GPS altitude. Each get builds a fresh
        ''' eRational from lEComp_N and lEComp_D, and each set splits the value back into the two
        ''' columns. Only a whole assigned value is persisted.
        ''' </summary>
        <NonPersistent()> Public Property lEComp() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lEComp_N
                r.Denominator = lEComp_D
                lEComp = r
                Return lEComp
            End Get
            Set(ByVal Value As exifCode.eRational)
                lEComp_N = Value.Numerator
                lEComp_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lFStop() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lFStop_N
                r.Denominator = lFStop_D
                lFStop = r
                Return lFStop
            End Get
            Set(ByVal Value As exifCode.eRational)
                lFStop_N = Value.Numerator
                lFStop_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lShutter() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lShutter_N
                r.Denominator = lShutter_D
                lShutter = r
                Return lShutter
            End Get
            Set(ByVal Value As exifCode.eRational)
                lShutter_N = Value.Numerator
                lShutter_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lFocal() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lFocal_N
                r.Denominator = lFocal_D
                lFocal = r
                Return lFocal
            End Get
            Set(ByVal Value As exifCode.eRational)
                lFocal_N = Value.Numerator
                lFocal_D = Value.Denominator
            End Set
        End Property
        <NonPersistent()> Public Property lDPI() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lDPI_N
                r.Denominator = lDPI_D
                lDPI = r
                Return lDPI
            End Get
            Set(ByVal Value As exifCode.eRational)
                lDPI_N = Value.Numerator
                lDPI_D = Value.Denominator
            End Set
        End Property
        <NonPersistent()> Public Property lFComp() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lFComp_N
                r.Denominator = lFComp_D
                lFComp = r
                Return lFComp
            End Get
            Set(ByVal Value As exifCode.eRational)
                lFComp_N = Value.Numerator
                lFComp_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lMaxAperture() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lMaxAperture_N
                r.Denominator = lMaxAperture_D
                lMaxAperture = r
                Return lMaxAperture
            End Get
            Set(ByVal Value As exifCode.eRational)
                lMaxAperture_N = Value.Numerator
                lMaxAperture_D = Value.Denominator
            End Set
        End Property

        ''' <summary>
        ''' Returns the smaller of TurboHeight and TurboWidth boxed as Object. For example, 160 wide
        ''' by 120 high gives 120, and if one side is still 0 while the other is positive, the
        ''' result is 0.
        ''' </summary>
        <NonPersistent()> Public ReadOnly Property TurboResolution() As Object
            Get
                Dim res As Integer
                res = Math.Min(TurboHeight, TurboWidth)
                Return res
            End Get
        End Property

        <NonPersistent()> Public Property lEDiff() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lEDiff_N
                r.Denominator = lEDiff_D
                lEDiff = r
                Return lEDiff
            End Get
            Set(ByVal Value As exifCode.eRational)
                lEDiff_N = Value.Numerator
                lEDiff_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lFocalMin() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lFocalMin_N
                r.Denominator = lFocalMin_D
                lFocalMin = r
                Return lFocalMin
            End Get
            Set(ByVal Value As exifCode.eRational)
                lFocalMin_N = Value.Numerator
                lFocalMin_D = Value.Denominator
            End Set
        End Property
        <NonPersistent()> Public Property lFocalMax() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lFocalMax_N
                r.Denominator = lFocalMax_D
                lFocalMax = r
                Return lFocalMax
            End Get
            Set(ByVal Value As exifCode.eRational)
                lFocalMax_N = Value.Numerator
                lFocalMax_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lApMaxWide() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lApMaxWide_N
                r.Denominator = lApMaxWide_D
                lApMaxWide = r
                Return lApMaxWide
            End Get
            Set(ByVal Value As exifCode.eRational)
                lApMaxWide_N = Value.Numerator
                lApMaxWide_D = Value.Denominator
            End Set
        End Property

        <NonPersistent()> Public Property lApMaxLong() As exifCode.eRational
            Get
                Dim r As New exifCode.eRational
                r.Numerator = lApMaxLong_N
                r.Denominator = lApMaxLong_D
                lApMaxLong = r
                Return lApMaxLong
            End Get
            Set(ByVal Value As exifCode.eRational)
                lApMaxLong_N = Value.Numerator
                lApMaxLong_D = Value.Denominator
            End Set
        End Property


        ''' <summary>
        ''' Returns True when FlashMode and FlashSetting are both non-empty, or when
        ''' FlashStandardMode is above zero. For example, FlashMode "ABC" with an empty FlashSetting
        ''' and FlashStandardMode 0 returns False. Nothing strings count as empty in these
        ''' comparisons.
        ''' </summary>
        Friend Function FlashUsed() As Boolean
            ' Populated by digiknow with 3 letter code or global/ set by digidb when flashsetting<>""
            If FlashMode <> "" AndAlso FlashSetting <> "" Then Return True
            If FlashStandardMode > 0 Then Return True
            Return False
        End Function

        Protected Overrides Sub BeforeSave()
            MyBase.BeforeSave()
            dbUtilities.TrimData(Me)
        End Sub

        ''' <summary>
        ''' Makes a shallow clone, so aCanonCF and aColorBalance are shared with the original rather
        ''' than duplicated.
        ''' </summary>
        Public Function Copy() As EXIFData
            Dim data As EXIFData
            data = CType(Me.MemberwiseClone(), EXIFData)
            Return data
        End Function

        ''' <summary>
        ''' Picks a printable colour-space label. If Color trims and lowercases to "color", or
        ''' ColorSpace is set, the codes MODE1 to MODE3 map to fixed names (the first two with a
        ''' trailing space), an empty ColorSpace gives "Color" and any other code is returned as
        ''' stored. Otherwise Color itself is returned unchanged. For example, Color " COLOR " with
        ''' an empty ColorSpace gives "Color", and Color "BW" with an empty ColorSpace gives "BW".
        ''' </summary>
        Friend Function PrintColorSpace() As String
            If LCase(Trim(Color)) = "color" OrElse ColorSpace <> "" Then
                Select Case ColorSpace
                    Case "MODE1" '1
                        Return "sRGB "
                    Case "MODE2" '2
                        Return "Adobe RGB "
                    Case "MODE3" '3
                        Return "Enhanced sRGB"
                    ' This case is reached only when Color reads as "color"; otherwise an empty
                    ' ColorSpace takes the Else branch.
                    Case ""
                        Return "Color"
                    Case Else
                        Return ColorSpace
                End Select
            Else
                Return Color
            End If
        End Function

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ten free-text user fields for an image, saved as 32-character strings after TrimData.
    ''' </summary>
    <MapTo("Image_User_Data")> Public Class UserData : Inherits XPObject
        <Size(32)> Public User1, User2, User3, User4, User5, User6, User7, User8, User9, User10 As String
        Protected Overrides Sub BeforeSave()
            MyBase.BeforeSave()
            dbUtilities.TrimData(Me)
        End Sub
        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
    End Class


    ''' <summary>
    ''' A shared helper that the BeforeSave overrides call to fit string values into their mapped
    ''' columns.
    ''' </summary>
    Friend Class dbUtilities
        ''' <summary>
        ''' Reads the XPO metadata for the object's runtime type, so inherited members are checked
        ''' too. For each persistent String member longer than MappingFieldSize, it keeps only the
        ''' first MappingFieldSize characters and logs the before and after text. For example, a
        ''' 40-character City in a Size(32) field is saved as its first 32 characters. Strings
        ''' without a Size attribute are measured against XPO's default size.
        ''' </summary>
        Friend Shared Sub TrimData(ByVal forObject As Object)

            ' A new ReflectionDictionary is built on every call, so the metadata lookup is
            ' repeated for each save rather than cached.
            Dim dic As New DevExpress.Xpo.Metadata.Reflection.ReflectionDictionary
            Dim ci As DevExpress.Xpo.Metadata.XPClassInfo = dic.GetClassInfo(forObject.GetType)
            Try
                For Each mi As DevExpress.Xpo.Metadata.XPMemberInfo In ci.Members
                    ' Only persistent members are checked, so non-persistent members are never
                    ' written through SetValue.
                    If CType(mi, DevExpress.Xpo.Metadata.XPTypeInfo).IsPersistent Then
                        If mi.MemberType Is GetType(System.String) Then
                            Dim iMax As Integer = mi.MappingFieldSize ' how long the field can be
                            Dim sData As String = mi.GetValue(forObject) ' its current value
                            ' Len treats Nothing as length 0, so null strings never enter this
                            ' branch.
                            If Len(sData) > iMax Then
                                Dim iOldLen As Integer = Len(sData)
                                Dim sNewData As String = Left(sData, iMax)
                                mi.SetValue(forObject, sNewData)
                                DP.dpLog("Trimmed string: " & sData & " :: to: " & sNewData & " for: " & mi.MappingField.ToString, "", True)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Any failure, such as a cast or a value read that throws, is logged through
                ' DP.dpEx and swallowed. The save then continues with whatever members were
                ' trimmed before the error.
                DP.dpEx(ex, "Failure trimming fields in before save", True)
            End Try
        End Sub
    End Class

End Namespace
