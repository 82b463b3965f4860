' Stand-in for CRAXDRT, the Crystal Reports report designer runtime (a report renderer that is
' not here). It holds the types, members and enums ReportConvartCryRepo names, as plain objects.
' SetLicenseKeycode refuses every keycode: the placeholder is no licence and none is made, so the
' report conversion ends there.
Namespace CRAXDRT

    Public Class Application
        Public Sub SetLicenseKeycode(ByVal Keycode As String)
            Throw New InvalidOperationException("Crystal Reports: the licence keycode """ & Keycode & """ is not valid.")
        End Sub

        Public Function NewReport() As Report
            Return New Report
        End Function
    End Class

    Public Class Report
        Public Sections, Database, FormulaFields As Object
        Public FormulaSyntax, PaperOrientation, PaperSize As Object
        Public TopMargin, BottomMargin, LeftMargin, RightMargin As Object

        Public Sub AddGroup(ByVal Condition As Short, ByVal Field As Object, ByVal GroupCondition As Object, ByVal SortDirection As Object)
        End Sub

        ''' <summary>
        ''' SaveAs writes no file here, while the Crystal Reports runtime saves the report to
        ''' FileName; AddGroup above likewise records nothing.
        ''' </summary>
        Public Sub SaveAs(ByVal FileName As String, ByVal FileFormat As CRReportFileFormat)
        End Sub
    End Class

    ''' <summary>What the report objects placed in a section share.</summary>
    Public Class ReportObject
        Public Name, Width, Height, BackColor, BorderColor, TextColor, Font, HorAlignment As Object
        Public LeftLineStyle, RightLineStyle, TopLineStyle, BottomLineStyle As Object
        Public LineStyle, LineColor, LineThickness, FillColor As Object
        Public CanGrow, DecimalPlaces, DateWindowsDefaultType As Object
    End Class

    Public Class TextObject
        Inherits ReportObject
    End Class

    Public Class FieldObject
        Inherits ReportObject
    End Class

    Public Class BoxObject
        Inherits ReportObject
    End Class

    Public Class LineObject
        Inherits ReportObject
    End Class

    Public Class OleObject
        Inherits ReportObject
    End Class

    Public Class FormulaFieldDefinition
    End Class

    Public Class Database
        Public Tables As Object
    End Class

    Public Class DatabaseTable
        Public Fields As Object
    End Class

    Public Class DatabaseFieldDefinitions
        Public Function GetItemByName(ByVal Name As String) As Object
            Return Nothing
        End Function
    End Class

    Public Enum CRGroupCondition
        crGCAnyValue
        crGCDaily
        crGCWeekly
        crGCMonthly
        crGCQuarterly
        crGCAnnually
        crGCByHour
        crGCByMinute
    End Enum

    Public Enum CRSortDirection
        crAscendingOrder
        crDescendingOrder
    End Enum

    Public Enum CRLineStyle
        crLSSingleLine
        crLSDashLine
        crLSDotLine
    End Enum

    Public Enum CRReportFileFormat
        crDefaultFileFormat
    End Enum

    Public Enum CRSpecialVarType
        crSVTPrintDate
    End Enum

    Public Enum CRDateWindowsDefaultType
        crUseWindowsLongDate
    End Enum

    Public Enum CRFormulaSyntax
        crBasicSyntaxFormula
    End Enum

End Namespace
