''' <summary>
''' Shows a temperature and a power in both display systems with their labels, then checks typed
''' text against a U value's entry range.
''' </summary>
Module Program

    Sub Main()
        Dim cTemp As New clsTempUnits(eTempUnits.eoF, 212)
        Dim cPower As New clsPowerUnits(ePowerUnits.eBtuPerHr, 12000)
        Dim strUnits As String = ""

        For Each bMetric As Boolean In New Boolean() {False, True}
            clsUnits.DisplayUnitsMetric = bMetric
            Console.Write(cTemp.DisplayOutString(strUnits) & " " & strUnits & ", ")
            Console.WriteLine(cPower.DisplayOutString(strUnits) & " " & strUnits)
        Next

        Dim cU As New clsUUnits(eUUnits.eBtuPerHrFt2oF, 0.5)
        For Each strTyped As String In New String() {"6.5", "7", "6.5x"}
            Console.WriteLine("""" & strTyped & """ " & cU.DisplayUnits() & ": " & cU.Validate(strTyped))
        Next
    End Sub

End Module
