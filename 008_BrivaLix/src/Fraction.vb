Public Class Fraction

    Public Property DecimalNumber As Decimal

    Public Property Fractional As String

    ''' <summary>
    ''' Reads DecimalNumber and writes the result to Fractional.
    ''' </summary>
    Sub Dec_To_Inch_Frac()

        Dim WholeNumber As Long
        Dim Numerator As Double
        Dim Denominator As Double

        Dim TestIt As Integer
        Dim TestMax As Double

        Dim TestFrac As Double
        Dim Display_Num As String

        ' Get the whole number and the numerator.
        WholeNumber = Math.Truncate(DecimalNumber)
        ' DecimalNumber now holds only the fractional remainder, so after the call it no longer
        ' equals the input.
        DecimalNumber = DecimalNumber - WholeNumber

        ' Set 128 as an initial guess for denominator.
        Denominator = 128

        ' See what has to be multiplied to
        ' this to make both values
        ' integers.
        TestIt = 0
        Numerator = Val(DecimalNumber) * Denominator
Test_Loop:
        ' Try 5000 times at the most.
        TestIt = TestIt + 1
        TestFrac = Denominator * TestIt
        TestMax = Numerator * TestIt
        ' If they are both integers, stop.
        If TestIt > 5000 Or Math.Abs(Int(TestFrac) - TestFrac) < 0.01 And Math.Abs(Int(TestMax) - TestMax) < 0.01 Then GoTo Reduce_Frac
        ' Otherwise, keep trying.
        GoTo Test_Loop

Reduce_Frac:
        ' Get rid of common factors.
        Dim Whole_Frac As Integer
Do_Whole_Frac:
        Whole_Frac = 2
Test_Whole_Frac:
        ' After each successful division the divisor restarts at 2. For 0.375: 48/128 becomes
        ' 24/64, then 12/32, 6/16 and 3/8.
        If Int(Denominator / Whole_Frac) - Denominator / Whole_Frac = 0 And Int(Numerator / Whole_Frac) - Numerator / Whole_Frac = 0 Then Denominator = Denominator / Whole_Frac : Numerator = Numerator / Whole_Frac : GoTo Do_Whole_Frac
        Whole_Frac = Whole_Frac + 1
        If Whole_Frac <= 129 Then GoTo Test_Whole_Frac

        ' A non-integer numerator is not reduced by the loop above and is truncated here. For 0.3:
        ' 38.4/128 becomes 38/128.
        Denominator = Int(Denominator)
        Numerator = Int(Numerator)

        ' If the denominator is bigger than 64, halve it.
        If Denominator > 64 And Numerator > 1 And (Not Denominator = 64 Or Not Denominator = 32 Or Not Denominator = 16 Or Not Denominator = 8) Then
            Numerator = Int(Numerator / 2)
            Denominator = Int(Denominator / 2)
        End If

Do_Odd_Frac:

        ' Any other denominator is rescaled to the next power of two up to 64, leaving a scaled
        ' numerator that is rounded below.
        If Not Denominator = 64 And Not Denominator = 32 And Not Denominator = 16 And Not Denominator = 8 And Not Denominator = 4 And Not Denominator = 2 And Not Denominator = 3 And Not Denominator = 5 And Not Denominator = 10 Then
            Select Case Denominator
                Case Is > 32
                    Numerator = 64 * (Numerator / Denominator)
                    Denominator = 64
                Case Is > 16
                    Numerator = 32 * (Numerator / Denominator)
                    Denominator = 32
                Case Is > 8
                    Numerator = 16 * (Numerator / Denominator)
                    Denominator = 16
                Case Is > 4
                    Numerator = 8 * (Numerator / Denominator)
                    Denominator = 8
                Case Is > 2
                    Numerator = 4 * (Numerator / Denominator)
                    Denominator = 4
            End Select
        End If

        If Denominator = 10 Then
            Denominator = 64
            Numerator = Int(Numerator * 6.4)
        End If

Cancel_2s:
        ' Halves both parts while both are even.
        If Numerator / 2 = Int(Numerator / 2) And Denominator / 2 = Int(Denominator / 2) Then Numerator = Numerator / 2 : Denominator = Denominator / 2 : GoTo Cancel_2s
        ' Rounds half up with a 0.49999 threshold.
        If Numerator - Int(Numerator) > 0.49999 Then Numerator = Int(Numerator) + 1 Else Numerator = Int(Numerator)

Show_Frac:

        ' The whole number is shown only when positive. A zero numerator leaves only the whole
        ' part, so 2.0 gives "2  in" and 0 gives " in".
        Display_Num = ""
        ' Make the whole number part.
        If WholeNumber > 0 Then Display_Num = WholeNumber.ToString & " "
        ' If the numerator is 0, do not display it.
        If Numerator = 0 Then Fractional = Display_Num & " in" : Exit Sub
        ' Otherwise, display the result.
        Fractional = Display_Num & Numerator & "/" & Denominator & " in"

    End Sub

    ''' <summary>
    ''' CInt rounds to the nearest 1/maxDenominator, ties to even. For 2.3: 0.3 * 64 = 19.2, giving
    ''' "2 19/64 in".
    ''' </summary>
    Public Function DecimalToFraction(value As Double, Optional ByVal maxDenominator As Integer = 64) As String
        ' Get the integer part and the fractional remainder
        Dim wholePart As Integer = CInt(Math.Floor(value))
        Dim fraction As Integer = CInt((value - wholePart) * maxDenominator)
        Dim denominator As Integer = maxDenominator

        ' If the fraction equals the denominator, increment whole part
        If fraction = denominator Then
            wholePart += 1
            fraction = 0
        End If

        ' Reduce the fraction to its simplest form
        Dim commonDivisor As Integer = GCD(fraction, denominator)
        ' GCD is 0 only when both arguments are 0, which happens with maxDenominator 0. This check
        ' avoids dividing by zero.
        If commonDivisor > 0 Then
            fraction = fraction \ commonDivisor
            denominator = denominator \ commonDivisor
        End If

        ' Build the final string representation
        Dim result As String

        If fraction = 0 Then
            result = wholePart & " in"
        ElseIf wholePart = 0 Then
            result = fraction & "/" & denominator & " in"
        Else
            result = wholePart & " " & fraction & "/" & denominator & " in"
        End If

        Return result
    End Function

    ''' <summary>
    ''' Euclid's algorithm. The result is never negative.
    ''' </summary>
    Private Function GCD(ByVal a As Integer, ByVal b As Integer) As Integer
        While b <> 0
            Dim temp As Integer = b
            b = a Mod b
            a = temp
        End While
        Return Math.Abs(a)
    End Function


End Class
