Imports System.IO

''' <summary>
''' The trial and registration check. A registered copy holds a key that the licence server
''' accepts; any other copy has a 30-day trial from its first search, and every search is counted.
''' </summary>
Module t

    Public lZileramase As Long
    Public lClickuri As Long
    Private dPrimaFolosire As Date

    Private ReadOnly sFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DWGSearch")
    Private ReadOnly sTrialFile As String = Path.Combine(sFolder, "trial.txt")
    Private ReadOnly sKeyFile As String = Path.Combine(sFolder, "key.txt")

    ''' <summary>
    ''' True only when the licence server accepts the key saved on this machine.
    ''' </summary>
    Public Function ein() As Boolean
        If Not File.Exists(sKeyFile) Then Return False
        Return LicenceServer.clsLicenceServer.CheckKey(File.ReadAllText(sKeyFile).Trim)
    End Function

    ''' <summary>
    ''' Asks the licence server and, when it accepts the key, saves it for ein.
    ''' </summary>
    Public Function Inregistreaza(ByVal sKey As String) As Boolean
        If Not LicenceServer.clsLicenceServer.CheckKey(sKey) Then Return False
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sKeyFile, sKey)
        Return True
    End Function

    ''' <summary>
    ''' Reads the first use (today when there is none) and the searches made, and sets the days
    ''' left in the trial.
    ''' </summary>
    Public Sub CitesteProba()
        dPrimaFolosire = Today
        lClickuri = 0
        If File.Exists(sTrialFile) Then
            Dim sLines() As String = File.ReadAllLines(sTrialFile)
            dPrimaFolosire = Date.ParseExact(sLines(0), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            lClickuri = CLng(sLines(1))
        End If
        lZileramase = Math.Max(0, 30 - DateDiff(DateInterval.Day, dPrimaFolosire, Today))
    End Sub

    ''' <summary>
    ''' Records one more search.
    ''' </summary>
    Public Sub InregClickuri()
        CitesteProba()
        lClickuri += 1
        Directory.CreateDirectory(sFolder)
        File.WriteAllLines(sTrialFile, {dPrimaFolosire.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), lClickuri.ToString})
    End Sub

End Module
