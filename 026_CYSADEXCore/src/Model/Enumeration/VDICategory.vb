Namespace Model.Enumeration
''' <summary>
''' Die Artikelgruppe gibt es im VDI Item in der TechnischeDaten.xml für die Gript und Vitrine Produktfamilien.
''' In der Regel werden hier Typ aufgelistet mit der Art der Montage
''' (Flush, Surface, ext.)
''' </summary>
Public Enum VDICategory
    ''' <summary>
    ''' Empty is 0 and is the default. ToString and Enum.Parse use these German member names
    ''' exactly, so renaming a member changes its text form.
    ''' </summary>
    Empty
    Schlitzdurchlass
    Deckenluftdurchlass
    Lüftungsgitter
    Fusßbodenluftdurchlass
    Quellluftdurchlass
    Weitwurfdüse
    Stufenluftdurchlass
    Luftwassersystem
    Strahlungskühlelement
    Konvektionskühlelement
    Kühlkonvektor
    Absperrklappe
    Rückschlagklappe
    Abgleichklappe
    Regelklappe
    Absperrjalousieklappe
    Rückschlagjalousieklappe
    Abgleichjalousieklappe
    Regeljalousieklappe
    Volumenstromregler
    Schieber
    Lochblende
    Irisblende
    Entspannungsklappe
    Unterflurbereich
    Brüstungsbereich
    Unterdeckenbereich
    Außenwandbereich
    Sonstige
End Enum
End Namespace
