Option Strict Off
Option Explicit On

Imports System.Globalization
Imports LanteVo

Namespace Global

    ''' <summary>
    ''' The company's number formats: its currency symbol and decimal places (company settings
    ''' CURRENCY_SYMBOL and CURRENCY_DECIMALPLACES, which the company set-up interview writes), else
    ''' those of the current culture. They are read once, on first use, so a change takes effect
    ''' when the program is started again.
    ''' </summary>
    Public Module BQGlobal

        Private fo_Format As NumberFormatInfo = Nothing
        Private fo_FormatUnits As NumberFormatInfo = Nothing

        Private Function ff_Format() As NumberFormatInfo
            If fo_Format Is Nothing Then
                Dim lo As NumberFormatInfo = CType(NumberFormatInfo.CurrentInfo.Clone, NumberFormatInfo)
                Dim ls As String = ""
                Try
                    ls = gf_GetSettings("CURRENCY", "SYMBOL", "String", "")
                    If ls <> "" Then lo.CurrencySymbol = ls
                    ls = gf_GetSettings("CURRENCY", "DECIMALPLACES", "Number", "")
                    If ls <> "" AndAlso CInt(ls) >= 0 AndAlso CInt(ls) <= 6 Then
                        lo.CurrencyDecimalDigits = CInt(ls)
                        lo.NumberDecimalDigits = CInt(ls)
                    End If
                Catch ex As Exception
                    ' No company open yet: the culture's formats stand.
                End Try
                fo_Format = lo
            End If
            Return fo_Format
        End Function

        ''' <summary>Digits after the decimal point in amounts.</summary>
        Public ReadOnly Property DecimalPlaces() As Integer
            Get
                Return ff_Format.CurrencyDecimalDigits
            End Get
        End Property

        Public ReadOnly Property CurrencySymbol() As String
            Get
                Return ff_Format.CurrencySymbol
            End Get
        End Property

        Public ReadOnly Property DecimalSeperator() As String
            Get
                Return ff_Format.CurrencyDecimalSeparator
            End Get
        End Property

        ''' <summary>Format of amounts (grid columns formatted "c" or "n").</summary>
        Public ReadOnly Property BQNumberFormatInfo() As NumberFormatInfo
            Get
                Return ff_Format()
            End Get
        End Property

        ''' <summary>Format of units (hours and quantities): two decimals, the company's separators.</summary>
        Public ReadOnly Property BQNumberFormatInfoUnits() As NumberFormatInfo
            Get
                If fo_FormatUnits Is Nothing Then
                    fo_FormatUnits = CType(ff_Format.Clone, NumberFormatInfo)
                    fo_FormatUnits.NumberDecimalDigits = 2
                End If
                Return fo_FormatUnits
            End Get
        End Property

    End Module

End Namespace
