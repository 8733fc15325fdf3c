Imports System.Xml

Module UnitConversions
    Public Function ConvertTSUnits(ByVal TS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        '******************************************************************
        'given a TimeSeriesClass object will convert the units in the time
        'series into the food units. if it can only be returned as a 
        'particular data type it will be returned as that dataType as opposed
        'to the original time series datatype. (e.g.  Energy Per Area flux 
        'when converted to volume/time will be returned as cumulative because
        'you would need to add the volumes together in order to get a true
        'volume/time. also, the units from a TS must be either EnergyAreaFlux
        'or MassAreaFlux otherwise this function will fail. 
        'Each unit type only has a single table as shown below and the value
        'fields are labeled with their unit name. So to convert from MassArea
        'flux to any form of Energy you need to look at the Energy.Table and
        'any MassXXXX.Table.
        'the following Tables are need:
        '   conversion.energy.energyPerArea
        '   conversion.energy.energyPerLength
        '   conversion.energy.Energy
        '   conversion.energy.Power
        '   conversion.Mass.MassPerArea
        '   conversion.Mass.MassPerLength
        '   conversion.Mass.Mass
        '   conversion.Mass.MassFlowRate
        '   conversion.Volume.VolumePerArea
        '   conversion.Volume.VolumePerLength
        '   conversion.Volume.Volume
        '   conversion.Volume.Flowrate
        '   conversion.length.Length
        '   conversion.length.Area
        '
        '*******************************************************************************************
        ConvertTSUnits = Nothing
        'THIS TIME SERIES MUST BE A REGULAR TIME SERIES TO BE CONVERTED 
        If TS.IsRegular = False Then
            ' Time integration needs a fixed step, so irregular series are refused here with a
            ' message and Nothing rather than an error.
            MsgBox("ERROR: Unable to convert units because time series is irregular")
            Return Nothing
        End If

        'If ToUnits = TS.Units then get out now and return clone of TS
        If ToUnits = TS.Units Then
            ' An exact string match skips the XML lookup, but the result is still a separate
            ' clone.
            Return TS.CloneTS
        End If

        Dim FromUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim OutTsUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim Y As Integer
        Dim UnitConversion As Double

        'Figure out the unittype
        FromUnitType = GetUnitType(TS.Units)
        OutTsUnitType = GetUnitType(ToUnits)

        Dim InTSConv As LANTEROTimeSeries
        'Determine if the ToUnits is the same UnitType
        If FromUnitType = OutTsUnitType Then
            UnitConversion = ConvertSameTypeUnits(TS.Units, ToUnits)
            ' These two values are the lookup failure codes from ConvertSameTypeUnits.
            If UnitConversion = -999 Or UnitConversion = -888 Then
                Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
            End If
            InTSConv = TS.CloneTS
            InTSConv.Units = ToUnits
            'yes 
            For Y = 0 To InTSConv.TSValues.GetLength(0) - 1
                ' Each value is scaled. For example, a factor of 0.001 turns 2500 into 2.5.
                InTSConv.TSValues(Y) = InTSConv.TSValues(Y) * UnitConversion
            Next Y

            Return InTSConv

        Else
            ' The order is time integration, then area integration, then flux-to-flux conversion.
            ' Each of the first two returns Nothing when the pair is not one of its cases.
            InTSConv = TemporalIntegration(TS, ToUnits)
            If Not InTSConv Is Nothing Then Return InTSConv
            InTSConv = AreaIntegration(TS, ToUnits)
            If Not InTSConv Is Nothing Then Return InTSConv

            ' Only energy and mass area fluxes have cross-family routes. Any other pair reaches
            ' the Err.Raise below.
            Select Case FromUnitType
                Case LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux
                    Select Case OutTsUnitType
                        Case LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux
                            Return EnergyAreaFluxToMassAreaFlux(TS, ToUnits)
                        Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux
                            Return EnergyAreaFluxToVolumeAreaFlux(TS, ToUnits)
                        Case LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate
                            Return EnergyAreaFluxToVolumeFlowrate(TS, ToUnits)
                    End Select
                Case LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux
                    Select Case OutTsUnitType
                        Case LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux
                            Return MassAreaFluxToEnergyAreaFlux(TS, ToUnits)
                        Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux
                            Return MassAreaFluxToVolumeAreaFlux(TS, ToUnits)
                        Case LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate
                            Return MassAreaFluxToVolumeFlowrate(TS, ToUnits)
                    End Select
            End Select
            Err.Raise(-1, , "Unable to convert units from " & TS.Units & " to " & ToUnits & ".")
        End If


    End Function
    Private Function EnergyAreaFluxToMassAreaFlux(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        Dim X As Long
        Dim Y As Double
        Dim Temp As Double
        Dim ConvFact As Double
        Dim OutTS As LANTEROTimeSeries

        Temp = ConvertSameTypeUnits(InTS.Units, "W/m2")
        Y = ConvertSameTypeUnits("kg/(m2 s)", ToUnits)
        If Y = -999 Or Y = -888 Then
            Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        If Temp = -999 Or Temp = -888 Then
            Err.Raise(-1, , InTS.Units & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If


        ' Energy flux is divided by 2,500,000 J per kg. For example, 1 W/m2 becomes 0.0000004
        ' kg/(m2 s) before scaling to ToUnits.
        ConvFact = Y * Temp / (2500 * 1000) ''nJ/m2 * 1 W/= 1 J/sec per given area over time = Watts/m2
        OutTS = InTS.CloneTS
        OutTS.Units = ToUnits

        For X = 0 To OutTS.TSValues.GetLength(0) - 1
            OutTS.TSValues(X) = OutTS.TSValues(X) * ConvFact
        Next
        Return OutTS

    End Function
    Private Function MassAreaFluxToEnergyAreaFlux(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        Dim X As Long
        Dim Y As Double
        Dim Temp As Double
        Dim ConvFact As Double
        Dim OutTS As LANTEROTimeSeries

        Temp = ConvertSameTypeUnits(InTS.Units, "kg/(m2 s)")
        'multiplying model units kg/(m2 s) to kg/s*m2 
        Y = ConvertSameTypeUnits("W/m2", ToUnits)
        If Y = -999 Or Y = -888 Then
            Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        If Temp = -999 Or Temp = -888 Then
            Err.Raise(-1, , InTS.Units & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        ' This is the inverse of EnergyAreaFluxToMassAreaFlux: 1 kg/(m2 s) becomes 2,500,000 W/m2
        ' before scaling to ToUnits.
        ConvFact = 2500 * 1000 * Y * Temp 'multiplying 1 W/= 1 J/sec per given area over time = Watts/m2 
        ' times model output  1000 grams per kilogram to grams per second per square meters.
        ' so 1 gram/sec/m2*2500 J/gram = 2500 J/m2 or 2500 W/m2
        OutTS = InTS.CloneTS
        OutTS.Units = ToUnits

        For X = 0 To OutTS.TSValues.GetLength(0) - 1
            OutTS.TSValues(X) = OutTS.TSValues(X) * ConvFact
        Next
        Return OutTS
    End Function

    Private Function MassAreaFluxToVolumeAreaFlux(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        Dim X As Long
        Dim Y As Double
        Dim Temp As Double
        Dim ConvFact As Double
        Dim OutTS As LANTEROTimeSeries

        Temp = ConvertSameTypeUnits(InTS.Units, "kg/(m2 s)")
        'multiplying model units kg/(m2 s) to kg/s*m2 
        Y = ConvertSameTypeUnits("m/s", ToUnits)
        If Y = -999 Or Y = -888 Then
            Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        If Temp = -999 Or Temp = -888 Then
            Err.Raise(-1, , InTS.Units & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        ' kg/(m2 s) is divided by 1000 kg per m3 to give m/s. For example, 1 kg/(m2 s) becomes
        ' 0.001 m/s.
        ConvFact = Y * Temp / 1000 '1 grams per kilogram 
        OutTS = InTS.CloneTS
        OutTS.Units = ToUnits

        For X = 0 To OutTS.TSValues.GetLength(0) - 1
            OutTS.TSValues(X) = OutTS.TSValues(X) * ConvFact
        Next
        Return OutTS
    End Function
    Private Function MassAreaFluxToVolumeFlowrate(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        Dim TempOutTS As LANTEROTimeSeries

        ' A point has no area, so this raises before any scaling is done.
        If InTS.Shape.Dimension <> ESRI.ArcGIS.Geometry.esriGeometryDimension.esriGeometry2Dimension Then
            Err.Raise(-1, , "Unable to convert units.  Conversion from " & InTS.Units & " to " & ToUnits & "" & vbCrLf & _
                    " fequires a Shape and this time series is related to a point.")
        End If


        ' "m/s" must be in Conversions.xml. AreaIntegration returns Nothing for a 2D shape that is
        ' not a polygon, so this can return Nothing.
        TempOutTS = MassAreaFluxToVolumeAreaFlux(InTS, "m/s")
        Return AreaIntegration(TempOutTS, ToUnits)
    End Function
    Private Function EnergyAreaFluxToVolumeAreaFlux(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String) As LANTEROTimeSeries
        Dim OutTS As LANTEROTimeSeries

        ' "kg/m2/s" is then looked up against "kg/(m2 s)", so both abbreviations must exist in the
        ' same family of Conversions.xml.
        OutTS = EnergyAreaFluxToMassAreaFlux(InTS, "kg/m2/s")
        Return MassAreaFluxToVolumeAreaFlux(OutTS, ToUnits)

    End Function
    Private Function EnergyAreaFluxToVolumeFlowrate(ByVal Ints As LANTEROTimeSeries, ByVal tounits As String) As LANTEROTimeSeries
        Dim IntsConv As LANTEROTimeSeries

        If Ints.Shape.Dimension <> ESRI.ArcGIS.Geometry.esriGeometryDimension.esriGeometry2Dimension Then
            Err.Raise(-1, , "Unable to convert units.  Conversion from " & Ints.Units & " to " & tounits & "" & vbCrLf & _
                    " fequires a Shape and this time series is related to a point.")
        End If

        ' "m/s" must be in Conversions.xml. AreaIntegration returns Nothing for a 2D shape that is
        ' not a polygon, so this can return Nothing.
        IntsConv = EnergyAreaFluxToVolumeAreaFlux(Ints, "m/s")
        Return AreaIntegration(IntsConv, tounits)

    End Function
    Private Function TemporalIntegration(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String)
        'takes and inTS and returns a TS that is either Average or Instantaneous by integrating
        'in time to produce commulative.  if InTS is not regular this procedure will not work
        'because you need to figure out time Interval of TS to perform integration
        Dim OutTS As LANTEROTimeSeries
        Dim X As Long
        Dim Y As Double
        Dim InTSUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim ToUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim FromME As Double
        Dim ToME As Double
        Dim TSIntervalInSeconds As Double

        If InTS.IsRegular = False Then
            Return Nothing
        End If

        ' Only Average or Instantaneous rates are summed. A Cumulative input returns Nothing and
        ' is not integrated again.
        If Not InTS.DataType = LANTEROTimeSeries.DataTypeEnum.Average And _
            Not InTS.DataType = LANTEROTimeSeries.DataTypeEnum.Instantaneous Then
            Return Nothing
        End If

        InTSUnitType = InTS.TSUnitType
        ToUnitType = GetUnitType(ToUnits)

        Select Case InTSUnitType
            Case LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.EnergyPerArea Then
                    ' The input is first scaled to the reference rate unit, then from the matching
                    ' total unit to ToUnits.
                    FromME = ConvertSameTypeUnits(InTS.Units, "W/m2")
                    ToME = ConvertSameTypeUnits("J/m2", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.EnergyLineFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.EnergyPerLength Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "W/m")
                    ToME = ConvertSameTypeUnits("J/m", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.Power
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Energy Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "W")
                    ToME = ConvertSameTypeUnits("J", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.MassPerArea Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/m2/s")
                    ToME = ConvertSameTypeUnits("kg/m2", ToUnits)

                End If

            Case LANTEROTimeSeries.UnitTypeEnum.MassLineFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.MassPerLength Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/m/s")
                    ToME = ConvertSameTypeUnits("kg/m", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.MassFlowrate
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Mass Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/s")
                    ToME = ConvertSameTypeUnits("kg", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Length Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "m/s")
                    ToME = ConvertSameTypeUnits("m", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.VolumeLineFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Area Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "m2/s")
                    ToME = ConvertSameTypeUnits("m2", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Volume Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "m3/s")
                    ToME = ConvertSameTypeUnits("m3", ToUnits)
                End If

        End Select

        ' FromME and ToME stay 0 when no case above matched. Returning Nothing lets ConvertTSUnits
        ' go on to area integration.
        If ToME = 0 Or FromME = 0 Then
            Return Nothing
        End If

        If ToME = -999 Or ToME = -888 Then
            Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If

        If FromME = -999 Or FromME = -888 Then
            Err.Raise(-1, , InTS.Units & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If

        'determine seconds per unit of time for timeseries
        TSIntervalInSeconds = ToSeconds(InTS.TSIntervalType, InTS.TSIntervalUnit)

        ' Y is the amount per step for a rate of one input unit. For example, an hourly series of
        ' W/m2 to J/m2 with both factors 1 gives Y = 3600, so 100 W/m2 adds 360000 J/m2 each step.
        Y = TSIntervalInSeconds * ToME * FromME

        OutTS = InTS.CloneTS
        ' The output is marked Cumulative whatever the input type, because values are now running
        ' totals.
        OutTS.DataType = LANTEROTimeSeries.DataTypeEnum.Cumulative
        OutTS.Units = ToUnits

        ' The first total is always 0, so the value at index 0 is never added. The total at X is Y
        ' times the sum of the inputs 1..X. For example, hourly inputs 2, 3, 4 with Y = 3600 give
        ' 0, 10800, 25200.
        OutTS.TSValues(0) = 0
        'go through TS and seconds time series accounting for scaled addition
        For X = 1 To OutTS.TSValues.GetLength(0) - 1
            OutTS.TSValues(X) = OutTS.TSValues(X - 1) + (InTS.TSValues(X) * Y)
        Next

        Return OutTS

    End Function
    Private Function AreaIntegration(ByVal InTS As LANTEROTimeSeries, ByVal ToUnits As String)
        'takes and inTS and returns a TS that is either VolumeFlowrate, concentration or mass/area by 
        'integrating in space (areally) to produce commulative. 
        Dim OutTS As LANTEROTimeSeries
        Dim X As Long
        Dim Y As Double
        Dim Temp As Double
        Dim InTSUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim ToUnitType As LANTEROTimeSeries.UnitTypeEnum
        Dim FromME As Double
        Dim ToME As Double
        Dim areaT As ESRI.ArcGIS.Geometry.IArea

        ' Points and lines return Nothing here. Only a polygon has an area to integrate over.
        If InTS.Shape.GeometryType <> ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon Then
            Return Nothing
        End If

        InTSUnitType = InTS.TSUnitType
        ToUnitType = GetUnitType(ToUnits)

        Select Case InTSUnitType
            Case LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Power Then
                    ' The input is first scaled to the per-m2 reference unit, then from the
                    ' matching whole-area unit to ToUnits.
                    FromME = ConvertSameTypeUnits(InTS.Units, "W/m2")
                    ToME = ConvertSameTypeUnits("W", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.VolumeLineFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.EnergyPerLength Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "J/m3")
                    ToME = ConvertSameTypeUnits("J/m", ToUnits)
                End If
            Case LANTEROTimeSeries.UnitTypeEnum.EnergyPerArea
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Energy Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "J/m2")
                    ToME = ConvertSameTypeUnits("J", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.MassFlowrate Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/m2/s")
                    ToME = ConvertSameTypeUnits("kg/s", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.Concentration
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.MassPerLength Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/m3")
                    ToME = ConvertSameTypeUnits("kg/m", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.MassPerArea
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Mass Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "kg/m2")
                    ToME = ConvertSameTypeUnits("kg", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "m/s")
                    ToME = ConvertSameTypeUnits("m3/s", ToUnits)
                End If

            Case LANTEROTimeSeries.UnitTypeEnum.Length
                If ToUnitType = LANTEROTimeSeries.UnitTypeEnum.Volume Then
                    FromME = ConvertSameTypeUnits(InTS.Units, "m")
                    ToME = ConvertSameTypeUnits("m3", ToUnits)
                End If

        End Select

        If ToME = 0 Or FromME = 0 Then
            Return Nothing
        End If

        If ToME = -999 Or ToME = -888 Then
            Err.Raise(-1, , ToUnits & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If

        If FromME = -999 Or FromME = -888 Then
            Err.Raise(-1, , InTS.Units & " undefined in conversions.xml", MsgBoxStyle.Exclamation)
        End If
        'calculate Total Area of all features
        areaT = InTS.Shape
        ' FromME and ToME are set against metre-based units, so the result is in ToUnits only when
        ' the shape's area is in square metres.
        Temp = areaT.Area

        OutTS = InTS.CloneTS
        OutTS.Units = ToUnits

        ' For example, 0.000001 m/s over a 2,000,000 m2 polygon with both factors 1 gives 2 m3/s.
        Y = Temp * ToME * FromME

        For X = 0 To OutTS.TSValues.GetLength(0) - 1
            ' Each value is scaled on its own. Unlike the time integration, nothing accumulates
            ' and the data type is kept.
            OutTS.TSValues(X) = InTS.TSValues(X) * Y
        Next
        Return OutTS
    End Function
    Private Function ConvertSameTypeUnits(ByVal FromUnit As String, ByVal ToUnit As String) As Double
        'takes from unit and to unit during scanning 
        'conversions.xml file for applicable conversion.
        'if it does not exist code will fail.
        Dim outMultiply As Double
        Dim toMultiply As Double
        Dim toUnitType As String
        Dim fromUnitType As String
        Dim myXmlDocument As XmlDocument
        Dim myXmlNodeList As XmlNodeList
        Dim strassemblylocation As String
        Dim strTempBreak As Integer
        Dim strTempLook As Integer
        Dim boolFound As Object
        Dim toFound As Object
        Dim InteractiveAppPath As String

        'Handle xmlDocument error
        '***************************************************************************
        myXmlDocument = New XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities.
        myXmlDocument.XmlResolver = Nothing
        strassemblylocation = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Conversions.xml is read from the folder of the executing assembly, not from the working
        ' directory.
        strTempBreak = strassemblylocation.LastIndexOf(System.IO.Path.DirectorySeparatorChar) 'find last separator everything before 
        'the last separator is the interactive apps path
        InteractiveAppPath = strassemblylocation.Substring(0, strTempBreak) 'creates a new string from
        'original from 0 to strTempBreak lenth
        Try
            ' The file is loaded again on every call.
            myXmlDocument.Load(InteractiveAppPath & "\Conversions.xml")

        Catch
            MsgBox("Can not find the Conversions.xml file.  This file " & _
                    "should exist in the folder where ArcHydroTSWindow was " & _
                    "installed.  The file is critical to this application functioning" & _
                    " correctly. Please reinstall the ArcHydroTSWindow to correct the problem.")
            ' -999 is the lookup failure code, so callers raise an error instead of scaling by 0.
            ConvertSameTypeUnits = -999
            Exit Function
        End Try

        ' Every abbrev element in the file is scanned. Its parent must have a factor child, or
        ' reading the factor fails.
        myXmlNodeList = myXmlDocument.GetElementsByTagName("abbrev")

        boolFound = False
        toFound = False
        ' Matching is exact text. If an abbreviation appears more than once, a later match
        ' overwrites the factor and family until both units have been found. When FromUnit equals
        ' ToUnit, one node sets both.
        For strTempLook = 0 To myXmlNodeList.Count - 1
            'look for the fromUnit
            If myXmlNodeList(strTempLook).InnerText = FromUnit Then
                ' The factor text is read in the XML number format, whatever the regional settings.
                outMultiply = XmlConvert.ToDouble(myXmlNodeList(strTempLook).ParentNode.Item("factor").InnerText)
                boolFound = True
                fromUnitType = myXmlNodeList(strTempLook).ParentNode.ParentNode.Name
            End If
            If myXmlNodeList(strTempLook).InnerText = ToUnit Then
                toMultiply = XmlConvert.ToDouble(myXmlNodeList(strTempLook).ParentNode.Item("factor").InnerText)
                toFound = True
                toUnitType = myXmlNodeList(strTempLook).ParentNode.ParentNode.Name
            End If
            ' The scan stops as soon as both units are found.
            If boolFound And toFound Then Exit For
        Next strTempLook

        If boolFound = False Then
            MsgBox(FromUnit & " not defined in conversions.xml", MsgBoxStyle.Exclamation)
            ConvertSameTypeUnits = -999
            Exit Function
        End If

        If toFound = False Then
            MsgBox(ToUnit & " not defined in conversions.xml", MsgBoxStyle.Exclamation)
            ConvertSameTypeUnits = -999
            Exit Function
        End If

        ' The family is the name of the element two levels above the abbrev, so units only convert
        ' when they sit under the same grouping element. -888 marks a family mismatch, and -999
        ' marks a missing abbreviation.
        If Not fromUnitType = toUnitType Then
            MsgBox("Units are not of same type.")
            ConvertSameTypeUnits = -888
            Exit Function
        End If


        ' Each factor in Conversions.xml scales its unit to one common unit of its family, so the
        ' result is from-factor divided by to-factor. For example, with factors 1000 and 1 the
        ' result is 1000, and 2 in the from unit becomes 2000 in the to unit.
        ConvertSameTypeUnits = outMultiply / toMultiply

    End Function
    ''' <summary>
    ''' TSIntervalUnit is the number of interval units in one step. For example, Minute with 15
    ''' gives 900 s.
    ''' </summary>
    Public Function ToSeconds(ByVal TSIntervalType As LANTEROTimeSeries.TSIntervalEnum, ByVal TSIntervalUnit As Double) As Double
        'returns seconds per given unit type for timeinterval of a Time Series 
        Select Case TSIntervalType
            Case LANTEROTimeSeries.TSIntervalEnum.Second
                ToSeconds = 1 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Minute
                ToSeconds = 60 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Hour
                ToSeconds = 3600 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Day
                ToSeconds = 86400 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Week
                ToSeconds = 604800 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Month
                ' A month is 3.15576e7 seconds divided by 12, which is 2,629,800 s (30.4375 days).
                ToSeconds = 3.15576 * 10 ^ 7 / 12 * TSIntervalUnit
            Case LANTEROTimeSeries.TSIntervalEnum.Year
                ToSeconds = 3.15576 * 10 ^ 7 * TSIntervalUnit
            Case Else
                ' Interval types not listed above return -1.
                ToSeconds = -1
                Exit Function
        End Select
    End Function
End Module
