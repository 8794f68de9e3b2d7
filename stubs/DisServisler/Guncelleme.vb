' Stand-in for the update server: serves version.txt, surum_notlari.txt and setup.exe from the
' update folder beside the program (GuncellemeKlasoru), which a person can change.
Module Guncelleme
    ''' <summary>Klasördeki dosyanın baytları; dosya yoksa Nothing.</summary>
    Public Function Dosya(ad As String) As Byte()
        Dim yol = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Ayar("GuncellemeKlasoru"), Path.GetFileName(ad))
        Return If(File.Exists(yol), File.ReadAllBytes(yol), Nothing)
    End Function
End Module
