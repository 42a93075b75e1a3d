''' <summary>
''' Contract for one criteria entry: the Format functions supply display text and input values,
''' while GetInternalValue, TestInternalValue and SetInternalValue read, range-check and write the
''' entry's internal value.
''' </summary>
Public Interface IControlFormatter
    ' Diese Funktion formatiert die ID (z.B. VS-001) des Criterien-Eintrags,
    ' die neben den Textfeldern mit den einzelnen Eingabewerten angezeigt wird.
    Function FormatLabelId() As String

    ' Diese Funktion formatiert die Range (z.B. 15 bis 20) des aktuellen Criterien-Eintrags,
    ' die einen gültigen Unterbereich für die internen Einheiten darstellt.
    Function FormatRange() As String

    ' Diese Funktion formatiert die momentanen Eingabewerte für die im aktuellen Criterien-Eintrag
    ' auszuwertenden Teilecodes und liefert diese zurück an die externe Schnittstelle als Double-Wert.
    Function FormatInputValues() As Double()

    ''' <summary>
    ''' Formats the unit text belonging to the current criteria entry.
    ''' </summary>
    Function FormatUnit() As String

    ' Liefert den momentan im fachlichen Controlling aktuell eingetragenen internen Wert zurück.
    Function GetInternalValue() As Double

    ' Diese Funktion nimmt an der fachlichen Schnittstelle den angegebenen Wert entgegen und
    ' testet, ob dieser außerhalb der oben angegebenen Range liegt.
    ' Sofern ja, wird ID + Range extrahiert und ein neuer Fehler-Eintrag für den Criterien-Eintrag angelegt,
    ' dieser wird dem ControlStore mitgegeben und dieser wird angefragt, den Fehler anzuzeigen.
    Function TestInternalValue(value As Double) As Double

    ' Diese Funktion nimmt an der fachlichen Schnittstelle einen Wert entgegen und schreibt diesen in
    ' das dem Criterien-Eintrag zugeordnete Feld des CriteriaDataRecords
    Sub SetInternalValue(value As Double)

    ' Diese Funktion formatiert alle Details des Control-Formatters neu.
    Sub FormatAll()
End Interface
