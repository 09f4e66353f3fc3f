' Computes the centre of a circular arc of given radius between a start and an end point, and the
' polar angle of each point around that centre. All numbers are read and returned as point-decimal
' strings. The chord's length and direction give the angle between chord and radius at each end.
' The direction selector picks which end the centre is measured from and which angle is reported
' first. Results are radius, centre X, centre Y and two angles in degrees, 0 to 360.
Imports System.Math

Module Kreisbogen
    Public Function Radius_Koordinaten_berechnen(ByVal StartpunktXstr As String, ByVal StartpunktYstr As String, ByVal EndpunktXstr As String, ByVal EndpunktYstr As String, ByVal Radiusstr As String, ByVal Drehsinn As String) As Array
        Dim Radius, X1, X2, X3, Y1, Y2, Y3, X, Y, a, b, c, d, e, f, g, h, i, j, k As Double
        Dim RadiusAusgabe, XrStr, YrStr, WinkelstrWeiter, WinkelstrRueck As String
        ' Only indices 0 to 4 are filled; 5 and 6 stay Nothing.
        Dim strarray(6) As String
        ' Parsing turns every point into the current culture's decimal separator before CDbl, so
        ' the input is read correctly under any culture.
        Radius = CDbl(Replace(Radiusstr, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        X1 = CDbl(Replace(StartpunktXstr, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        Y1 = CDbl(Replace(StartpunktYstr, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        X2 = CDbl(Replace(EndpunktXstr, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        Y2 = CDbl(Replace(EndpunktYstr, ".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        ' The end point moves to X3/Y3 and X2/Y2 become a copy of the start, so later tests
        ' compare start against end.
        X3 = X2
        Y3 = Y2
        X2 = X1
        Y2 = Y1
        a = X1 - X3
        b = Y1 - Y3
        c = Sqrt(a * a + b * b)
        ' Chord direction in degrees, kept within -90..90 by Atan; a vertical chord divides by
        ' zero, giving ±Infinity and so ±90.
        i = (Atan((b / a))) * (180 / PI)
        Dim Winkeldazw As Double
        ' Central angle over the chord, 2·asin(c/2R); a chord longer than 2R makes Asin return
        ' NaN, which carries into the centre and angles.
        Winkeldazw = 2 * ((Asin((c / (2 * Radius)))) * (180 / PI))
        ' Base angle of the isosceles triangle formed by chord and both radii.
        e = ((180 - Winkeldazw) / 2)
        Dim WinkelMitte, WinkelWeiter, WinkelRueck As Double
        Select Case Drehsinn
            Case 0, 3
                ' Example: start (0,0), end (2,0), radius 2 gives c=2, central 60, e=60, i=0, so
                ' 60 here; the Else branch then places the centre at (1, -1.732).
                If i >= 0 Then WinkelMitte = (i + e) Else WinkelMitte = 180 - ((i * -1) - e)
                ' The offset is added when the start lies higher, or level and further right, else
                ' subtracted; each k<0/j<0 form equals plain X3+k or X3-k.
                If Y2 > Y3 Or (Y2 = Y3 And X2 > X3) Then
                    k = (Cos(WinkelMitte * (PI / 180))) * Radius
                    If k < 0 Then X = X3 - (k * -1) Else X = X3 + k
                    j = (Sin(WinkelMitte * (PI / 180))) * Radius
                    If j < 0 Then Y = Y3 - (j * -1) Else Y = Y3 + j
                Else
                    k = (Cos(WinkelMitte * (PI / 180))) * Radius
                    If k < 0 Then X = X3 + (k * -1) Else X = X3 - k
                    j = (Sin(WinkelMitte * (PI / 180))) * Radius
                    If j < 0 Then Y = Y3 + (j * -1) Else Y = Y3 - j
                End If
            Case 1, 2
                If i >= 0 Then WinkelMitte = (i + e) Else WinkelMitte = 180 - ((i * -1) - e)
                ' Same rule, but measured from the start point with the comparison reversed.
                If Y3 > Y1 Or (Y3 = Y1 And X3 > X1) Then
                    k = (Cos(WinkelMitte * (PI / 180))) * Radius
                    If k < 0 Then X = X1 - (k * -1) Else X = X1 + k
                    j = (Sin(WinkelMitte * (PI / 180))) * Radius
                    If j < 0 Then Y = Y1 - (j * -1) Else Y = Y1 + j
                Else
                    k = (Cos(WinkelMitte * (PI / 180))) * Radius
                    If k < 0 Then X = X1 + (k * -1) Else X = X1 - k
                    j = (Sin(WinkelMitte * (PI / 180))) * Radius
                    If j < 0 Then Y = Y1 + (j * -1) Else Y = Y1 - j
                End If
        End Select
        d = X1 - X
        f = Y1 - Y
        ' Atan(dx/dy) measures from the Y axis; the 90/270 shifts turn it into the angle from the
        ' X axis around the centre, and dy=0 yields 0 or 180. In the example the start gets 120
        ' and the end 60.
        WinkelWeiter = (Atan((d / f))) * (180 / PI)
        If Y > Y1 Then
            If WinkelWeiter < 0 Then WinkelWeiter = 270 + (WinkelWeiter * -1) Else WinkelWeiter = 270 - WinkelWeiter
        Else
            If WinkelWeiter < 0 Then WinkelWeiter = 90 + (WinkelWeiter * -1) Else WinkelWeiter = 90 - WinkelWeiter
        End If
        g = X3 - X
        h = Y3 - Y
        WinkelRueck = (Atan((g / h))) * (180 / PI)
        If Y > Y3 Then
            If WinkelRueck < 0 Then WinkelRueck = 270 + (WinkelRueck * -1) Else WinkelRueck = 270 - WinkelRueck
        Else
            If WinkelRueck < 0 Then WinkelRueck = 90 + (WinkelRueck * -1) Else WinkelRueck = 90 - WinkelRueck
        End If
        RadiusAusgabe = Radius.ToString
        XrStr = X.ToString
        YrStr = Y.ToString
        WinkelstrWeiter = ""
        WinkelstrRueck = ""
        ' Selectors "1" and "3" report the start angle first; any other value reports the end
        ' angle first.
        If (Drehsinn = "1" Or Drehsinn = "3") Then
            WinkelstrWeiter = WinkelWeiter.ToString
            WinkelstrRueck = WinkelRueck.ToString
        Else
            WinkelstrWeiter = WinkelRueck.ToString
            WinkelstrRueck = WinkelWeiter.ToString
        End If
        ' ToString follows the current culture, so commas become points to match the input format.
        strarray(0) = Replace(RadiusAusgabe, ",", ".")
        strarray(1) = Replace(XrStr, ",", ".")
        strarray(2) = Replace(YrStr, ",", ".")
        strarray(3) = Replace(WinkelstrWeiter, ",", ".")
        strarray(4) = Replace(WinkelstrRueck, ",", ".")
        Return strarray
    End Function

End Module
