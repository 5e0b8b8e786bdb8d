Option Explicit On
Option Strict On

Public Class clsTranslation

    Public Shared Function DegreesToRadians(ByVal degrees As Double) As Double
        'Converts degrees into radians
        Return degrees * Math.PI / 180
    End Function

    Public Shared Function RadiansToDegrees(ByVal radians As Double) As Double
        'Converts radians into degrees
        Return radians * 180 / Math.PI
    End Function


    '***********************************************************************************************
    '***********************************************************************************************
    'UTM

    Public Shared Function toUTMzone(ByVal longitude As Double) As Integer
        'Converts longitude into a UTM zone number
        'See http://en.wikipedia.org/wiki/Universal_Transverse_Mercator_coordinate_system
        Return CInt(Fix((186.0 + longitude) / 6.0))
    End Function

    Public Shared Function CenterMeridianOfZone(ByVal zone As Integer) As Double
        'Longitude of UTM zone center meridian
        Return zone * 6.0 - 183.0
    End Function

    Public Shared Function toUTMsubZoneLetter(ByVal latitude As Double) As String
        'Converts latitude into UTM subzone letter
        'See http://en.wikipedia.org/wiki/Universal_Transverse_Mercator_coordinate_system
        Dim subzone As Integer
        subzone = CInt(Fix(latitude / 8))
        If latitude < 0 AndAlso subzone * 8 <> latitude Then subzone -= 1
        Return "  CDEFGHJKLMNPQRSTUVWXX".Substring(subzone + 12, 1)
    End Function

    Public Shared Function SubZoneToCenterLat(ByVal subzone As String) As Double
        If Len(subzone) <> 1 Then Throw New Exception("Subzone must be one letter (C..X)")
        subzone = subzone.ToUpper
        Dim lzone As Double
        If subzone = "X" Then
            lzone = 78.0
        Else
            lzone = (Asc(subzone(0)) - 65) * 8 - 108.0
        End If
    End Function

    Private Shared Function Mcalc(ByVal ea As Double, ByVal e2 As Double, ByVal e4 As Double, ByVal e6 As Double, ByVal lat As Double) As Double
        'Calculate "Meridian Distance" from transverse mercator equation
        Return ea * ((1.0 - e2 / 4.0 - 3.0 * e4 / 64.0 - 5.0 * e6 / 256.0) * lat - _
                (3.0 * e2 / 8.0 + 3.0 * e4 / 32.0 + 45.0 * e6 / 1024.0) * Math.Sin(2.0 * lat) + _
                (15.0 * e4 / 256.0 + 45.0 * e6 / 1024.0) * Math.Sin(4.0 * lat) - _
                35.0 * e6 / 3072.0 * Math.Sin(6.0 * lat))
    End Function

    Public Shared Sub toUTM(ByVal longitude As Double, ByVal latitude As Double, ByRef falseNorthing As Double, ByRef falseEasting As Double)
        'Convert form longitude and latitude to UTM x,y
        Dim zone As Integer
        Dim subzone As String

        toUTM(longitude, latitude, zone, falseNorthing, falseEasting, subzone)
    End Sub

    Public Shared Sub toUTM(ByVal forcezone As Integer, ByVal longitude As Double, ByVal latitude As Double, ByRef falseNorthing As Double, ByRef falseEasting As Double)
        'Convert form longitude and latitude to UTM x,y
        Dim zone As Integer
        Dim subzone As String

        toUTM(forcezone, longitude, latitude, zone, falseNorthing, falseEasting, subzone)
    End Sub

    Public Shared Sub toUTM(ByVal longitude As Double, ByVal latitude As Double, ByRef zone As Integer, ByRef falseNorthing As Double, ByRef falseEasting As Double, ByRef subzone As String)
        'Convert form longitude and latitude to UTM x,y
        toUTM(toUTMzone(longitude), longitude, latitude, zone, falseNorthing, falseEasting, subzone)
    End Sub

    Public Shared Sub toUTM(ByVal forcezone As Integer, ByVal longitude As Double, ByVal latitude As Double, ByRef zone As Integer, ByRef falseNorthing As Double, ByRef falseEasting As Double, ByRef subzone As String)
        'Convert from longitude and latitude to UTM x,y
        If forcezone < 1 Then
            zone = toUTMzone(longitude)
        Else
            zone = forcezone
        End If
        Dim sz As Integer
        sz = CInt(Fix(latitude / 8))
        If latitude < 0 AndAlso sz * 8 <> latitude Then sz -= 1
        subzone = "  CDEFGHJKLMNPQRSTUVWXX".Substring(sz + 12, 1)

        'use ellipsoid model for WGS-84
        Dim lambdaNaught As Double 'Longitude of the zone's central meridian
        Dim phi As Double          'Latitude of current point
        Dim lambda As Double       'Longitude of current point
        Dim phiNaught As Double
        Dim easting As Double
        Dim northing As Double

        Dim ecc As Double          'First eccentricity of the ellipsoid
        Dim eprime As Double       'Second eccentricity squared
        Dim e2 As Double           'ecc * ecc
        Dim e3 As Double           'e2 * e2
        Dim e4 As Double           'e3 * e2
        Dim nu2 As Double          'Radius of curvature in the prime vertical
        Dim LambdaDiff As Double   'Also a component of the calculations

        'variables for calculating easting
        Dim A2 As Double, A3 As Double, A4 As Double, A5 As Double, A6 As Double
        Dim Tan2Phi As Double, Eta2 As Double
        Dim Mzero As Double 'Meridional Distance

        lambdaNaught = zone * 6 - 183
        phiNaught = 4 + (CInt(latitude) \ 8) * 8.0
        lambda = longitude * Math.PI / 180.0
        phi = latitude * Math.PI / 180.0
        lambdaNaught = lambdaNaught * Math.PI / 180.0
        phiNaught = phiNaught * Math.PI / 180.0

        ecc = Math.Sqrt(1 - sq(6356752.3141) / sq(6378137.0))
        e2 = sq(ecc)
        e3 = e2 * e2
        e4 = e3 * e2
        eprime = e2 / (1 - e2)
        nu2 = 6378137.0 / Math.Sqrt(1.0 - sq(ecc * Math.Sin(phi)))

        Tan2Phi = sq(Math.Tan(phi))
        Eta2 = eprime * sq(Math.Cos(phi))
        LambdaDiff = (lambda - lambdaNaught) * Math.Cos(phi)

        Mzero = 6378137.0 * ((1 - e2 / 4 - 3 * e3 / 64 - 5 * e4 / 256) * phi - _
                (3 * e2 / 8 + 3 * e3 / 32 + 45 * e4 / 1024) * Math.Sin(2 * phi) + _
                (15 * e3 / 256 + 45 * e4 / 1024) * Math.Sin(4 * phi) - _
                35 * e4 / 3072 * Math.Sin(6 * phi))


        A2 = LambdaDiff * LambdaDiff
        A3 = A2 * LambdaDiff
        A4 = A2 * A2
        A5 = A4 * LambdaDiff
        A6 = A4 * A2

        'Calculate the Northing
        northing = 0.9996 * (Mzero + nu2 * Math.Tan(phi) * (A2 / 2 + _
                (5 - Tan2Phi + 9 * Eta2 + 4 * Eta2 * Eta2) * A4 / 24 + _
                (61 - 58 * Tan2Phi + Tan2Phi * Tan2Phi + 600 * Eta2 - 330 * eprime) * A6 / 720))


        'Calculate the Easting, then add the false easting of 500000 meters
        easting = 0.9996 * nu2 * (LambdaDiff + (1.0 - Tan2Phi + Eta2) * A3 / 6 + _
                (5 - 18 * Tan2Phi + Tan2Phi * Tan2Phi + 72 * Eta2 - 58 * eprime) * A5 / 120)
        falseNorthing = northing
        falseEasting = easting + 500000.0
    End Sub

    Public Shared Sub fromUTM(ByVal zone As Integer, ByVal falsenorthing As Double, ByVal falseeasting As Double, ByRef longitude As Double, ByRef latitude As Double)
        'convert from UTM to Longitude and Latitude, North is up
        Dim northing As Double
        Dim easting As Double
        Dim ecc As Double          'First eccentricity of the ellipsoid
        Dim eprime As Double       'Second eccentricity squared
        Dim e2 As Double           'ecc^2
        Dim e3 As Double           'e2^2
        Dim e4 As Double           'e2^3
        Dim eta2 As Double         'Eta ^2
        Dim Mzero As Double        'meridional distance
        Dim centerMerdidian As Double  'in degrees
        Dim M As Double
        Dim a As Double
        Dim b2 As Double
        Dim t2 As Double
        Dim e1 As Double, L As Double
        Dim phi1 As Double         'Footpoint latitude
        Dim nu As Double, radius As Double
        Dim rho As Double          'Radius of curvature in the meridian

        northing = falsenorthing
        easting = falseeasting - 500000.0

        ecc = Math.Sqrt(1 - sq(6356752.3141) / sq(6378137.0))
        e2 = sq(ecc)
        e3 = e2 * e2
        e4 = e3 * e2
        eprime = e2 / (1 - e2)

        Mzero = 0.0
        M = Mzero + northing / 0.9996

        L = M / (6378137.0 * (1 - e2 / 4 - 3 * e3 / 64 - 5 * e4 / 256))

        e1 = Math.Sqrt(1 - e2)
        a = (1 - e1) / (1 + e1)

        phi1 = L + (3 * a / 2 - 27 * cube(a) / 32) * Math.Sin(2 * L) + _
                (21 * sq(a) / 16 - 55 * sq(sq(a)) / 32) * Math.Sin(4 * L) + _
                151 * cube(a) / 96 * Math.Sin(6 * L)

        eta2 = eprime * sq(Math.Cos(phi1))

        t2 = sq(Math.Tan(phi1))

        nu = Math.Sqrt(1 - e2 * sq(Math.Sin(phi1)))
        radius = 6378137.0 / nu

        rho = 6378137.0 * (1 - e2) / cube(nu)

        b2 = easting / (radius * 0.9996)

        centerMerdidian = CenterMeridianOfZone(zone)

        latitude = RadiansToDegrees(phi1 - radius * Math.Tan(phi1) / rho * (sq(b2) / 2 - _
                (5 + 3 * t2 + 10 * eta2 - 4 * sq(eta2) - 9 * eprime) * sq(sq(b2)) / 24 + _
                (61 + 90 * t2 + 298 * eta2 + 45 * sq(t2) - 252 * eprime - 3 * sq(eta2)) * sq(cube(b2)) / 720))

        longitude = centerMerdidian + RadiansToDegrees( _
                (b2 - (1 + 2 * t2 + eta2) * cube(b2) / 6 + _
                (5 - 2 * eta2 + 28 * t2 - 3 * sq(eta2) + 8 * eprime + 24 * sq(t2)) * quint(b2) / 120) / Math.Cos(phi1))
    End Sub

    '=================================================================================================================================
    'UTM helper functions
    Private Shared Function sq(ByVal x As Double) As Double
        Return x * x
    End Function

    Private Shared Function cube(ByVal x As Double) As Double
        Return x * x * x
    End Function

    Private Shared Function quad(ByVal x As Double) As Double
        Return sq(sq(x))
    End Function

    Private Shared Function quint(ByVal x As Double) As Double
        Dim y As Double
        y = x * x
        Return y * y * x
    End Function

    '******************************************************************************************************************************
    '******************************************************************************************************************************
    'SPC

    Public Sub toSPC(ByVal longitude As Double, ByVal latitude As Double, ByVal zone As String, ByRef northing As Double, ByRef easting As Double)
        'Converts Lat/Long to Easting/Northing using the State Plane projection for the input zone.
        'Takes a latitude, longitude coordinate and a US State Plane Coordinate zone and
        'returns an Easting, Northing value pair of State Plane Coordinates in feet.
        'Takes in a zone, which is a string in the "FIPSZONE" format
        ' i.e. Use "0901" for FIPS Zone 0901 - Alabama, East;
        '      not 901, Not '0901', not 'AL 901', not 'SPCS83 AL E zone (feet)', nor 'Alabama East'
        'Lat and long are in decimal degrees
        'Easting and Northing are returned in US feet

        Dim grid_scale_factor As Double
        toSPC(longitude, latitude, zone, northing, easting, grid_scale_factor)
    End Sub

    Public Sub toSPC(ByVal longitude As Double, ByVal latitude As Double, ByVal zone As String, ByRef northing As Double, ByRef easting As Double, ByRef grid_scale_factor As Double)

        'Converts Lat/Long to Easting/Northing using the State Plane projection for the input zone.
        'Takes a latitude, longitude coordinate and a US State Plane Coordinate zone and
        'returns an Easting, Northing value pair of State Plane Coordinates in feet.
        'Also returns the scale factor for the given point.

        '************ Convert to WEST-NEGATIVE ************************************************
        longitude = -longitude

        Dim B0 As Double                       'Central Parallel
        Dim sinB0 As Double                    'sin(B0)
        Dim L0 As Double                       'Central Meridian
        Dim L1 As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim L4 As Double
        Dim L5 As Double
        Dim R0 As Double                       'Radius of Mercator Sphere at Central Parallel
        Dim E0 As Double                       'False Easting of Central Meridian/Central Parallel
        Dim N0 As Double                       'False Northing of Central Meridian/Central Parallel
        Dim F1 As Double                       'Ellipsoid Scale Factor at Central Meridian/Central Parallel
        Dim F2 As Double
        Dim F3 As Double
        Dim projection As String

        'Symbol Meanings
        'R sub 0 = Radius of Mercator Sphere at the Central Parallel
        'B sub 0 = Central Projection Parallel
        'L sub 0 = Central Meridian
        'F sub 1 = Ellipsoid Scale Factor at the Central Projection Parallel / Central Meridian
        'E sub 0 = False Easting
        'N sub 0 = False Northing
        'E = Projection Easting
        'N = Projection Northing
        'B = Meridional distance from the central parallel
        'R = Radius of the parallel
        'tau = Convergence angle in degrees
        Dim Bp As Double 'Bee Prime, B' = (latitude - B0)

        Dim E As Double
        Dim N As Double
        Dim B As Double
        Dim R As Double
        Dim tau As Double

        '************ Set conversion constants ************************************************
        setconstants(zone, B0, sinB0, L0, L1, L2, L3, L4, L5, R0, E0, N0, F1, F2, F3, projection)

        'Step 1: Calculate the meridional distance, the radius and the convergence angle
        Bp = latitude - B0
        B = Bp * (L1 + Bp * (L2 + Bp * (L3 + Bp * (L4 + Bp * L5))))
        R = R0 - B
        tau = (L0 - longitude) * sinB0
        'Step 2: Calculate the projection coordinates
        E = R * Math.Sin(DegreesToRadians(tau))
        N = B + E * Math.Tan(DegreesToRadians(tau / 2))

        'Step 3: Calculate the projection easting and northing and grid scale factor in US feet
        easting = E + E0
        northing = N + N0
        grid_scale_factor = F1 + B * B * (F2 + B * F3)
    End Sub

    Public Sub fromSPC(ByVal zone As String, ByVal northing As Double, ByVal easting As Double, ByRef longitude As Double, ByRef latitude As Double)

        'Converts Easting/Northing to Lat/Long using the State Plane projection for the input zone.
        'Takes a US State Plane Coordinate zone (FIPS zone) and an Easting, Northing coordinate pair in feet, and
        'returns a Longitude, Latitude coordinate pair.
        'Takes in a zone, which is a string in the "FIPSZONE" format
        ' i.e. Use "0901" for FIPS Zone 0901 - Alabama, East;
        '      not 901, Not '0901', not 'AL 901', not 'SPCS83 AL E zone (feet)', nor 'Alabama East'
        'Easting and Northing are in US feet
        'Longitude and Latitude are returned in decimal degrees.

        Dim grid_scale_factor As Double
        fromSPC(zone, northing, easting, longitude, latitude, grid_scale_factor)
    End Sub

    Public Sub fromSPC(ByVal zone As String, ByVal northing As Double, ByVal easting As Double, ByRef longitude As Double, ByRef latitude As Double, ByRef grid_scale_factor As Double)
        'Converts Easting/Northing to Lat/Long using the State Plane projection for the input zone.
        'Takes a US State Plane Coordinate zone and an Easting, Northing coordinate pair in feet, and
        'returns a Longitude, Latitude coordinate pair.

        Dim B0 As Double                       'Central Parallel
        Dim sinB0 As Double                    'sin(B0)
        Dim L0 As Double                       'Central Meridian
        Dim L1 As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim L4 As Double
        Dim L5 As Double
        Dim R0 As Double                       'Radius of Mercator Sphere at Central Parallel
        Dim E0 As Double                       'False Easting of Central Meridian/Central Parallel
        Dim N0 As Double                       'False Northing of Central Meridian/Central Parallel
        Dim F1 As Double                       'Ellipsoid Scale Factor at Central Meridian/Central Parallel
        Dim F2 As Double
        Dim F3 As Double
        Dim projection As String
        Dim G1 As Double
        Dim G2 As Double
        Dim G3 As Double
        Dim G4 As Double
        Dim G5 As Double

        'Symbol Meanings
        'R sub 0 = Radius of Mercator Sphere at the Central Parallel
        'B sub 0 = Central Projection Parallel
        'L sub 0 = Central Meridian
        'E sub 0 = False Easting
        'N sub 0 = False Northing
        'R = Radius of the parallel
        'B = Meridional distance from the central parallel
        'tau = Convergence angle in radians
        Dim Easting_Meters As Double
        Dim Northing_Meters As Double
        Dim tau As Double
        Dim R As Double
        Dim B As Double
        Dim Bp As Double

        '*********************** Phase 1: Set projection constants *******************************************
        setconstants(zone, B0, sinB0, L0, L1, L2, L3, L4, L5, R0,
                     E0, N0, F1, F2, F3, projection)

        '*************************** Phase 2: Set constants for Grid to Ellipsoid ********************************
        setGconstants(zone, G1, G2, G3, G4, G5)
        '************************* Remove false northing and easting ***********************************************
        Northing_Meters = northing - N0
        Easting_Meters = easting - E0

        '************************ Phase 3: Convert a State Plane coordinate into a Latitude, Longitude coordinate *********
        'Step 1: Calculate the radius, the convergence angle and the longitude
        R = R0 - Northing_Meters
        tau = Math.Atan2(Easting_Meters, R)

        longitude = L0 - RadiansToDegrees(tau) / sinB0

        'Step 2: Calculate the meridional distance and the Latitude in degrees
        B = Northing_Meters - Easting_Meters * Math.Tan(tau / 2)
        Bp = B * (G1 + B * (G2 + B * (G3 + B * (G4 + B * G5))))
        latitude = B0 + Bp

        '********************* WEST-Negative to EAST-Positive ******************************************
        longitude = -longitude
    End Sub

    '********************************************************************************
    Private Sub setconstants(ByVal zone As String, ByRef B0 As Double, ByRef sinB0 As Double, ByRef L0 As Double, ByRef L1 As Double, ByRef L2 As Double, _
                            ByRef L3 As Double, ByRef L4 As Double, ByRef L5 As Double, ByRef R0 As Double, ByRef E0 As Double, ByRef N0 As Double, _
                            ByRef F1 As Double, ByRef F2 As Double, ByRef F3 As Double, ByRef projection As String)

        Select Case zone

            Case "3401"
                B0 = 41.0676989228
                sinB0 = 0.656950312341
                L0 = 82.5
                L1 = 111048.4575
                L2 = 9.66786
                L3 = 5.63397
                L4 = 0.02106
                L5 = 0
                R0 = 7329872.6916
                E0 = 600000
                N0 = 155578.9068
                F1 = 0.999939140422
                F2 = 1.23043E-14
                F3 = 5.48E-22
                projection = "L"

            Case "3402"
                B0 = 39.3843585118
                sinB0 = 0.634519536788
                L0 = 82.5
                L1 = 111015.7097
                L2 = 9.56783
                L3 = 5.638
                L4 = 0.020081
                L5 = 0
                R0 = 7779186.9467
                E0 = 600000
                N0 = 153682.0906
                F1 = 0.99993590768
                F2 = 0.0000000000000123093
                F3 = 5.18E-22
                projection = "L"

            Case Else
                Throw New Exception("Unknown SPC constants for zone " + zone)
        End Select
    End Sub

    Private Sub setGconstants(ByVal zone As String, ByRef G1 As Double, ByRef G2 As Double, ByRef G3 As Double, ByRef G4 As Double, ByRef G5 As Double)
        Select Case zone
            Case "3401"
                G1 = 0.00000900507776
                G2 = -7.05943E-15
                G3 = -3.70266E-20
                G4 = -1.1329E-27
                G5 = 0

            Case "3402"
                G1 = 0.000009007734087
                G2 = -0.00000000000000699281
                G3 = -0.0370945E-18
                G4 = -1.0564E-27
                G5 = 0

            Case Else
                Throw New Exception("Unknown SPC-G constants for zone " + zone)
        End Select
    End Sub

End Class
