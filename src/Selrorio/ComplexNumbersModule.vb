Option Compare Text
Imports System.Math



Namespace Selrorio
<System.Serializable()> _
Public Module ComplexNumbersModule

    '-----------------------------------
    <System.Serializable()> _
    Public Structure ComplexNumber
        ' Structure to make the variables
        ' into complex numbers
        Public re As Double
        Public im As Double
    End Structure

    '-----------------------------------
    Public Function ReturnComplexString(ByRef part As partObjectClass) As String
        ' Option Compare Text makes this test case-insensitive, so "I" also matches.
        If part.part.RCL = "i" Then
            ReturnComplexString = part.part.Value
            If part.part.valueImaginary < 0 Then
                ' A negative value supplies its own minus sign. A zero imaginary part adds
                ' nothing.
                ReturnComplexString &= part.part.valueImaginary & "i"
            ElseIf part.part.valueImaginary > 0 Then
                ReturnComplexString &= " + " & part.part.valueImaginary & "i"
            End If
        Else
            ' The prefix and unit letters come from Frmmain.lumped, not from part.
            ReturnComplexString = part.part.Value & Frmmain.lumped.prefixLetter & Frmmain.lumped.RCL
        End If
    End Function


    '-----------------------------------
    Public Function ComplexCosh(ByVal num As ComplexNumber) As ComplexNumber
        ' Calculate hyperbolic cosine for a complex number
        ComplexCosh.re = Cos(num.im) * Cosh(num.re)
        ComplexCosh.im = Sin(num.im) * Sinh(num.re)
    End Function
    '-----------------------------------
    Public Function ComplexConjugate(ByVal num As ComplexNumber) As ComplexNumber
        ' Calculate the conjugate of a complex number
        ComplexConjugate.re = num.re        'real part is the same
        ComplexConjugate.im = -num.im       'imaginary part is negative
    End Function
    '-----------------------------------
    Public Function ComplexSinh(ByVal num As ComplexNumber) As ComplexNumber
        ' Calculate hyperbolic sine for a complex number
        ComplexSinh.re = Cos(num.im) * Sinh(num.re)
        ComplexSinh.im = Sin(num.im) * Cosh(num.re)
    End Function
    '-----------------------------------
    Public Function ComplexAdd(ByVal num1 As ComplexNumber, ByVal num2 As ComplexNumber) As ComplexNumber
        ' Add two complex numbers
        ComplexAdd.re = num1.re + num2.re
        ComplexAdd.im = num1.im + num2.im
    End Function
    '-----------------------------------
    Public Function ComplexSub(ByVal num1 As ComplexNumber, ByVal num2 As ComplexNumber) As ComplexNumber
        ' Subtract two complex numbers
        ComplexSub.re = num1.re - num2.re
        ComplexSub.im = num1.im - num2.im
    End Function
    '-----------------------------------
    Public Function ComplexMult(ByVal num1 As ComplexNumber, ByVal num2 As ComplexNumber) As ComplexNumber
        ' Multiply two complex numbers
        ComplexMult.re = num1.re * num2.re - num1.im * num2.im
        ComplexMult.im = num1.re * num2.im + num1.im * num2.re
    End Function
    '-----------------------------------
    Public Function ComplexDiv(ByVal num1 As ComplexNumber, ByVal num2 As ComplexNumber) As ComplexNumber
        ' Divide two complex numbers   num1/num2
        Dim Den As Double

        ' A zero numerator returns 0 before any division, so 0/0 gives 0 rather than NaN. A zero
        ' divisor with a nonzero numerator yields infinities or NaN, not an exception.
        If num1.re = 0 And num1.im = 0 Then
            ComplexDiv.re = 0
            ComplexDiv.im = 0
        Else
            Den = (num2.re * num2.re + num2.im * num2.im)
            ComplexDiv.re = (num1.re * num2.re + num1.im * num2.im) / Den
            ComplexDiv.im = (num1.im * num2.re - num1.re * num2.im) / Den

        End If

    End Function
    '-----------------------------------
    Public Function ComplexMag(ByVal num1 As ComplexNumber) As Double
        ' Calculate the magnitude of a complex number
        If num1.re = 0 And num1.im = 0 Then
            ComplexMag = 0
        Else
            ComplexMag = Sqrt(num1.re ^ 2 + num1.im ^ 2)
        End If
    End Function
    '-----------------------------------
    Public Function ComplexAng(ByVal num1 As ComplexNumber) As Double
        ' Calculate the angle of a complex number in radians.
        Dim sign As Integer
        ' The sign of re selects the half plane, so the result lies within -pi..pi. re = 0 with nonzero
        ' im gives pi/2 or -pi/2, and 0 + 0i gives 0.
        ComplexAng = Abs(Atan2(num1.im, num1.re))

        ' If in the third or fourth quadrant, the angle is negative
        If num1.im < 0 Then
            sign = -1
        Else
            sign = 1
        End If
        ComplexAng = sign * ComplexAng
    End Function
    '-----------------------------------
    Public Function ComplexAngDeg(ByVal num1 As ComplexNumber) As Double
        ' Calculate the angle of a complex number in degrees
        Dim sign As Integer
        ComplexAngDeg = Abs(Atan2(num1.im, num1.re))

        ' If in the third or fourth quadrant, the angle is negative
        If num1.im < 0 Then
            sign = -1
        Else
            sign = 1
        End If
        ComplexAngDeg = sign * ComplexAngDeg
        ComplexAngDeg = 180 / pi * ComplexAngDeg      ' Convert to degrees
    End Function
    '-----------------------------------
    Public Function ComplexAngDeg2(ByVal num As ComplexNumber) As Double
        ' Calculate the angle of a complex number in degrees
        If num.re = 0 Then
            If num.im > 0 Then
                ComplexAngDeg2 = 90
            ElseIf num.im < 0 Then
                ComplexAngDeg2 = -90
            Else
                ComplexAngDeg2 = 0
            End If
        Else
            ' re = 0 is handled first to avoid dividing by zero. The quadrant tests below widen
            ' the range to -180..180. Example: -1 + 1i gives 135.
            ComplexAngDeg2 = Atan(Abs(num.im) / Abs(num.re)) * 180 / PI
        End If

        If num.re > 0 And num.im > 0 Then  '1st quad
            ComplexAngDeg2 = ComplexAngDeg2

        ElseIf num.re < 0 And num.im >= 0 Then  '2nd quad
            ComplexAngDeg2 = (180 - ComplexAngDeg2)
        ElseIf num.re < 0 And num.im < 0 Then  '3rd quad
            ComplexAngDeg2 = (-180 + ComplexAngDeg2)
        ElseIf num.re > 0 And num.im < 0 Then  '4th quad
            ComplexAngDeg2 = -ComplexAngDeg2
        End If
    End Function
    '-----------------------------------
    Public Function ComplexRadiansFromDegrees(ByVal degree As Double) As Double
        ' convert the degree values into radians
        If degree >= 0 And degree <= 180 Then
            ' Angles above 90 fold to a negative radian value, and negative angles flip sign.
            ' Example: 120 gives -1.047 and -45 gives +0.785. Input outside -180..180 matches no
            ' branch and returns 0.
            If degree < 90 Then
                ComplexRadiansFromDegrees = (PI / 180 * degree)

            Else
                ComplexRadiansFromDegrees = (-PI / 180 * (180 - degree))
            End If

        ElseIf degree <= 0 And degree >= -180 Then
            If degree > -90 Then
                ComplexRadiansFromDegrees = (PI / 180 * -degree)

            Else
                ComplexRadiansFromDegrees = (-PI / 180 * (180 + degree))
            End If
        End If
    End Function
    '-----------------------------------
    Public Function ComplexIsEqual(ByVal num1 As ComplexNumber, ByVal num2 As ComplexNumber) As Boolean
        ' are the two complex numbers equal
        If num1.re = num2.re And num1.im = num2.im Then
            ComplexIsEqual = True
        Else
            ComplexIsEqual = False
        End If
    End Function
    '-----------------------------------
    Public Function jExp(ByVal num1 As Double) As ComplexNumber
        ' Calculates Cos(2[pi]ft) + j*Sin(2[pi]ft)
        jExp.re = Cos(num1)
        jExp.im = Sin(num1)
    End Function
    '-----------------------------------
    Public Function Power(ByVal num1 As ComplexNumber, ByVal powerNum As Double) As ComplexNumber
        ' Calculates complex to the Nth power.
        ' Complex is converted to polar, then powered and converted
        ' back to rect before returning the complex number
        Dim mag As Double
        Dim ang As Double

        mag = ComplexMag(num1)
        ' The angle comes from ComplexAng, so it lies within -pi..pi. Example: (0 + 2i)^2 has
        ' mag 4 and angle pi, giving about -4 + 0i.
        ang = ComplexAng(num1)
        mag = Pow(mag, powerNum)        'magnitude to N power
        ang = powerNum * ang            'angle * N power

        Power.re = mag * Cos(ang)
        Power.im = mag * Sin(ang)

        Power = Power
    End Function
    '-----------------------------------
    Public Function ComplexRealFromPolar(ByVal num1 As ComplexNumber) As Double
        'calculates the real part from polar values
        Return num1.re * Cos(num1.im)
    End Function
    '-----------------------------------
    Public Function ComplexImaginaryFromPolar(ByVal num1 As ComplexNumber) As Double
        'calculates the Imaginary part from polar values
        Return num1.re * Sin(num1.im)
    End Function
    '-----------------------------------
    Public Function ComplexPolarToRectSParameter(ByVal polar As ComplexNumber) As ComplexNumber
        ' Converts Polar to Rect. Angle MUST be passed as degrees.
        ' Special rules apply for converting the angle portion
        ' of S(1,1) and S(2,2) parameters
        Dim result As ComplexNumber
        Dim radian As Double
        Dim degree As Double

        'get the angle value and calculate its actual position on a circle
        degree = polar.im
        If Abs(degree) > 360 Then
            degree = degree Mod 360
        End If

        radian = DegreesToRadians(degree)


        ' Abs drops the sign of the magnitude and the trig values. The quadrant tests below
        ' restore the signs.
        result.re = Abs(polar.re * Cos(radian))
        result.im = Abs(polar.re * Sin(radian))

        ' Signs are taken from the reduced input angle. Example: magnitude 1 at 135 degrees
        ' gives -0.707 + 0.707i. Angles exactly on an axis take the signs of that axis.
        If degree >= 90 And degree <= 180 Then
            result.re = -result.re
        ElseIf degree > 180 And degree <= 270 Then
            result.re = -result.re
            result.im = -result.im
        ElseIf degree > 270 Then
            result.im = -result.im

        ElseIf degree < 0 And degree >= -90 Then
            result.im = -result.im
        ElseIf degree < -90 And degree >= -180 Then
            result.re = -result.re
            result.im = -result.im
        ElseIf degree < -180 And degree >= -270 Then
            result.re = -result.re
        End If

        Return result
    End Function
    '-----------------------------------
    Public Function ComplexGammaToImpedance(ByVal gamma As ComplexNumber) As ComplexNumber
        ' Converts reflection coefficient complex number into
        ' equivalent impedance complex number.
        ' gamma is the reflection coefficient in RECT format
        Dim num As ComplexNumber
        ' The result is (1 + gamma) / (1 - gamma), normalized to the reference impedance. Example:
        ' gamma 0.5 gives 3 + 0i. gamma 1 makes the divisor zero.
        num.re = 1 + gamma.re
        num.im = gamma.im

        Dim denom As ComplexNumber
        denom.re = 1 - gamma.re
        denom.im = -gamma.im

        ' Now do the divide to get complex impedance
        ComplexGammaToImpedance = ComplexDiv(num, denom)

    End Function
    '-----------------------------------
    Public Function ComplexImpedanceToGamma(ByVal rect As ComplexNumber) As ComplexNumber
        ' Converts complex impedance number into
        ' equivalent reflection coefficient complex number.
        ' rect is the RECT format impedance complex number.

        Dim num As ComplexNumber
        ' The result is (z - 1) / (z + 1), with z normalized to the reference impedance. Example:
        ' z 3 gives 0.5. z 1 gives 0 through ComplexDiv's zero-numerator branch.
        num.re = rect.re - 1
        num.im = rect.im

        Dim denom As ComplexNumber
        denom.re = rect.re + 1
        denom.im = rect.im

        ' Now do the divide to get complex gamma(reflection coefficient)
        ComplexImpedanceToGamma = ComplexDiv(num, denom)

    End Function
    '-----------------------------------
    Public Function DegreesToRadians(ByVal degrees As Double) As Double
        ' Convert degrees to radians
        DegreesToRadians = (degrees / 360) * 2 * PI
    End Function
    '-----------------------------------
    Public Sub ComplexSwap(ByRef num1 As ComplexNumber, ByRef num2 As ComplexNumber)
        ' Swap two complex numbers
        Dim temp As ComplexNumber

        temp = num1
        num1 = num2
        num2 = temp
    End Sub
    '-----------------------------------
    Public Function ComplexToString(ByVal num As ComplexNumber, ByVal realFlag As Boolean, ByVal degFlag As Boolean) As String
        ' Convert an equivalent complex number to a string in Rect
        ' or Polar form
        If realFlag = False Then             ' Polar Format
            ComplexToString = ComplexRectToPolarString(num, degFlag)  ' We just pass the control here
        Else
            ' RealFlag set up for Rect format
            If num.im >= 0 Then
                ' The six-decimal format follows the current culture's decimal separator. A
                ' negative imaginary part is printed as " - " with its magnitude.
                ComplexToString = num.re.ToString("0.000000") & " + " & num.im.ToString("0.000000") & "i"
            Else
                ComplexToString = num.re.ToString("0.000000") & " - " & (-num.im).ToString("0.000000") & "i"
            End If
        End If
    End Function
    '-----------------------------------
    Public Function ComplexRectToPolarString(ByVal rect As ComplexNumber, ByVal degFlag As Boolean) As String
        ' convert a complex number in rect format to a string in polar format

        Dim polar As ComplexNumber

        ' convert Rect to Polar
        polar.re = ComplexMag(rect)
        ' The angle is always in degrees, here and in the text. degFlag only adds the degree sign.
        polar.im = ComplexAngDeg2(rect)

        ComplexRectToPolarString = polar.re.ToString("0.000000") & " " & polar.im.ToString("0.000000")

        If degFlag Then
            ComplexRectToPolarString &= "°"
        End If
    End Function
    '-----------------------------------

End Module
End Namespace
