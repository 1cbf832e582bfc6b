' Converts between integers and Roman numerals using two lookup tables filled in the constructor.
' RomanTo subtracts values greedily from largest to smallest, RomanFrom sums symbol values with a
' subtractive correction, and RomanFrom2 reads a numeral that is followed by a dot.
Imports System.Collections.Generic
Imports System.Text


Public Class UtilRoman

#Region "ETC"

    Dim RomanNumberDictionary As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds subtractive pairs such as 900 and 4 as their own entries, so RomanTo never needs to
    ''' look ahead.
    ''' </summary>
    Dim NumberRomanDictionary As New Dictionary(Of Integer, String)

    Public Sub New()

        'Roman to Integer Dictionary 

        RomanNumberDictionary.Add("I", 1)
        RomanNumberDictionary.Add("V", 5)
        RomanNumberDictionary.Add("X", 10)
        RomanNumberDictionary.Add("L", 50)
        RomanNumberDictionary.Add("C", 100)
        RomanNumberDictionary.Add("D", 500)
        RomanNumberDictionary.Add("M", 1000)

        'Integer to Roman Dictionary 
        NumberRomanDictionary.Add(1000, "M")
        NumberRomanDictionary.Add(900, "CM")
        NumberRomanDictionary.Add(500, "D")
        NumberRomanDictionary.Add(400, "CD")
        NumberRomanDictionary.Add(100, "C")
        NumberRomanDictionary.Add(90, "XC")
        NumberRomanDictionary.Add(50, "L")
        NumberRomanDictionary.Add(40, "XL")
        NumberRomanDictionary.Add(10, "X")
        NumberRomanDictionary.Add(9, "IX")
        NumberRomanDictionary.Add(5, "V")
        NumberRomanDictionary.Add(4, "IV")
        NumberRomanDictionary.Add(1, "I")
    End Sub

    Public Function RomanTo(ByVal number As Integer) As String

        Dim roman As New StringBuilder
        Dim item As KeyValuePair(Of Integer, String)

        ' Relies on the pairs coming out in the order they were added. 1994 gives M, CM, XC, IV,
        ' that is "MCMXCIV", and zero or a negative number gives an empty string.
        For Each item In NumberRomanDictionary
            Do While number >= item.Key
                roman.Append(item.Value)
                number -= item.Key
            Loop
        Next

        Return roman.ToString()

    End Function

    Public Function RomanFrom2(ByVal roman As String) As Integer
        If roman.Trim = "" Then
            Return 0
        End If

        ' Only the text before the first dot is converted: "IV. Title" gives 4, while no dot, a
        ' leading dot, or a numeric prefix such as "3." gives 0.
        Dim idx As Integer = roman.Trim.IndexOf(".")
        If idx <= 0 Then Return 0

        Dim num As String = roman.Trim.Substring(0, idx)

        If IsNumeric(num) Then Return 0

        Return RomanFrom(num)
    End Function

    Public Function RomanFrom(ByVal roman As String) As Integer
        If roman.Trim = "" Then
            Return 0
        End If

        Dim number As Integer = 0
        Dim current As String = "/0"
        Dim last As String = "/0"
        Dim currentNumber As Integer
        Dim lastNumber As Integer

        Try
            For I As Integer = 0 To roman.Length() - 1
                current = roman(I)
                If last <> "/0" Then
                    lastNumber = RomanNumberDictionary.Item(last)
                Else
                    lastNumber = "0"
                    ' 첫 번째 스텝
                End If

                ' Lookups are case-sensitive, so lowercase "iv" returns 0 as well.
                If Not RomanNumberDictionary.TryGetValue(current, currentNumber) Then
                    ' 사전에 없는 토큰이라서 반환한다.
                    Return 0
                End If

                ' The smaller symbol was already added, so a larger one after it adds its value
                ' minus twice the previous one: "IX" is 1, then 1 + 10 - 2 = 9.
                If (lastNumber <> 0) And (currentNumber > lastNumber) Then
                    ' 반전
                    number += -2 * lastNumber + currentNumber
                Else
                    number += currentNumber
                End If
                last = current
            Next
        Catch ex As Exception
            ex = Nothing
            number = 0
        End Try

        Return number
    End Function

#End Region

End Class
