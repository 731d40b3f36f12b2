' Converts a decimal inch value into a readable fractional-inch string. Setting Number, or
' constructing with a value, runs Dec_To_Inch_Frac at once and caches the text that Value returns.
' Calculate2 is a separate sixteenths-based conversion that uses gcd. Form2 reads a text box,
' passes numeric input through Number and shows the cached result.
Imports Inventor
Imports System.Math

Public Class Fraction2
    Public Class FractionCalculator
        Private _value As Decimal
        Private _fraction As String

        Public ReadOnly Property Value As String
            Get
                Return _fraction
            End Get
        End Property

        Public Property Number As Decimal
            Get
                Return _value
            End Get
            Set(ByVal value As Decimal)
                _value = value
                _fraction = Dec_To_Inch_Frac(_value)
            End Set
        End Property

        Sub New(Value As Decimal)
            _value = Value
            _fraction = Dec_To_Inch_Frac(_value)
        End Sub

        ''' <summary>
        ''' Sets the text straight to "0" without running the conversion, so Value has no " in"
        ''' suffix until Number is assigned.
        ''' </summary>
        Sub New()
            _value = Nothing
            _fraction = CStr(0)
        End Sub

        ''' <summary>
        ''' Counts down from the smaller argument and returns the first value that divides both,
        ''' e.g. 75 and 100 give 25; a smaller argument below 1 skips the loop and returns 0.
        ''' </summary>
        Private Function gcd(n1 As Integer, n2 As Integer) As Long
            Dim smallest As Long
            If n1 < n2 Then
                smallest = n1
            Else
                smallest = n2
            End If

            For r As Long = smallest To 1 Step -1
                If (n1 Mod r) = 0 And (n2 Mod r) = 0 Then
                    gcd = r
                    Exit For
                End If
            Next r

        End Function

        ''' <summary>
        ''' Returns "whole num/den in", e.g. 2.75 gives "2 3/4 in".
        ''' </summary>
        Private Function Dec_To_Inch_Frac(ByVal DecimalNumber As Double)

            ' Fix truncates toward zero, so only the fractional remainder is turned into 128ths
            ' below.
            Dim WholeNumber As Long = CLng(Fix(DecimalNumber))
            DecimalNumber = DecimalNumber - WholeNumber
            Dim NumbeProm As String = ""
            Dim Count As Integer
            Dim Denum, Num As Double
            Dim i As Integer
            Dim Dum As Double
            Dim NumDum As Double
            Denum = 128
            Num = Val(DecimalNumber) * 128

            Do
                Count += 1
                Dum = Denum * Count
                NumDum = Num * Count
            Loop Until Count > 5000 Or (Math.Abs(Int(Dum) - Dum) < 0.01 And Math.Abs(Int(NumDum) - NumDum) < 0.01)
104:            For i = 2 To 129
                ' While both values divide exactly by i, they are divided and GoTo restarts the
                ' scan at 2. For example, 96/128 reduces step by step to 3/4.
                If Int(Denum / i) - Denum / i = 0 And Int(Num / i) - Num / i = 0 Then
                    Denum = Denum / i
                    Num = Num / i
                    GoTo 104

                End If
            Next i

            Denum = Int(Denum)
            Num = Int(Num)
            ' A fraction that cannot be reduced keeps 128 as its denominator and is halved here,
            ' e.g. 0.3 gives 38.4/128, truncated to 38/128 and then halved to 19/64.
            If Denum > 64 And Num > 1 And (Denum <> 64 Or Denum <> 32 Or Denum <> 16 Or Denum <> 8) Then
                Num = Int(Num / 2)
                Denum = Int(Denum / 2)
            End If
            ' Listed denominators stay unchanged. Any other denominator is scaled to the next
            ' lower power of two, with the numerator scaled by the same ratio.
            Select Case Denum

                Case 64, 32, 16, 8, 4, 2, 3, 5, 10

                Case Is > 32

                    Num = 64 * (Num / Denum)
                    Denum = 64

                Case Is > 16

                    Num = 32 * (Num / Denum)
                    Denum = 32

                Case Is > 8

                    Num = 16 * (Num / Denum)
                    Denum = 16

                Case Is > 4

                    Num = 8 * (Num / Denum)
                    Denum = 8

                Case Is > 2

                    Num = 4 * (Num / Denum)
                    Denum = 4

            End Select
            ' Tenths are converted to 64ths by multiplying the numerator by 6.4 and truncating.
            If Denum = 10 Then
                Denum = 64
                Num = Int(Num * 6.4)
            End If
            ' Removes common factors of 2 that are left over from the scaling, e.g. 32/64 becomes
            ' 1/2.
            Do Until Num / 2 <> Int(Num / 2) Or Denum / 2 <> Int(Denum / 2)
                Num = Num / 2
                Denum = Denum / 2
            Loop
            ' Rounds the numerator half up.
            If Num - Int(Num) > 0.49999 Then
                Num = Int(Num) + 1
            Else
                Num = Int(Num)
            End If
            Dim Wnumber As String = ""
            If WholeNumber > 0 Then
                Wnumber = WholeNumber.ToString & " "
            End If
            ' A zero numerator prints only the whole part and " in".
            If Num = 0 Then
                NumbeProm = Wnumber & " in"
            Else
                NumbeProm = Wnumber & Num & "/" & Denum & " in"
            End If

            Return NumbeProm
        End Function

        ''' <summary>
        ''' Rounds to the nearest 1/16. It then treats the decimal digits as a numerator over a
        ''' power of ten, e.g. 2.75 gives 75/100, reduced to "2 3/4".
        ''' </summary>
        Public Function Calculate2(ByVal value As Decimal) As String

            ' Zet eerst om naar binaire breuk

            value = Math.Round(value * 16) / 16.0
            MessageBox.Show(value, "value2")
            Dim IntegerPart As Int64 = Math.Truncate(value)
            ' A whole number has no fraction to reduce, e.g. 3 gives "3".
            If value = IntegerPart Then Return IntegerPart.ToString
            Dim nr1 As Int64 = (value - IntegerPart).ToString.Substring(2)
            Dim nr2 As Int64 = CType("1" & StrDup(nr1.ToString.Length, "0"), Int64)
            Dim r As Long = gcd(nr1, nr2)

            Dim x As Long = r
            ' Divides by the largest shared divisor from r downward until no common factor above 1
            ' is left.
            Do While x > 1
                If nr1 Mod x = 0 And nr2 Mod x = 0 Then
                    nr1 = nr1 / x
                    nr2 = nr2 / x
                    x = r
                Else
                    x -= 1
                End If
            Loop

            Dim res As String = ""
            If IntegerPart > 0 Then res = IntegerPart.ToString & " "
            res = res & nr1.ToString & "/" & nr2.ToString

            Return res

        End Function

    End Class
End Class

Public Class Form2

    Private apprenticeServer As New Inventor.ApprenticeServerComponent
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim x As New Fraction2.FractionCalculator

        Dim s As String = txtF1.Text

        ' Only text that passes IsNumeric is converted; an empty box or other text leaves the
        ' result as it was.
        If Not IsNumeric(s) Then Exit Sub
        ' Assigning the text converts it to Decimal, and the setter fills Value.
        x.Number = s

        txtFractions.Text = x.Value

    End Sub

End Class
