Imports System.Globalization
Imports System.Threading
Imports EventViewerNUx

''' <summary>
''' xUnit creates a new instance for each test and disposes it afterwards, so the culture and
''' setting changed by a test are put back.
''' </summary>
Public Class LanguageTests
    Implements IDisposable

    ''' <summary>
    ''' Both values are captured when the instance is built, before the test changes them.
    ''' </summary>
    Private ReadOnly mobjCulture As CultureInfo = Thread.CurrentThread.CurrentUICulture
    Private ReadOnly mbytCultureNumber As Byte = EventViewerNUx.My.MySettings.Default.CultureNumber

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentUICulture = mobjCulture
        EventViewerNUx.My.MySettings.Default.CultureNumber = mbytCultureNumber
    End Sub

    <Fact>
    Public Sub LoadProgramLanguageSetsGermanOrEnglishOrKeepsASupportedSystemCulture()
        Using f As New frmMain()
            ' Settings 1 and 2 return True and set de-DE and en-GB.
            Assert.True(f.LoadProgramLanguage(1))
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentUICulture.Name)
            Assert.True(f.LoadProgramLanguage(2))
            Assert.Equal("en-GB", Thread.CurrentThread.CurrentUICulture.Name)

            ' Any other number returns False; a German UI culture stays as it is.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
            Assert.False(f.LoadProgramLanguage(0))
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentUICulture.Name)
            ' An unsupported culture such as fr-FR falls back to en-GB.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-FR")
            Assert.False(f.LoadProgramLanguage(3))
            Assert.Equal("en-GB", Thread.CurrentThread.CurrentUICulture.Name)
        End Using
    End Sub

    <Fact>
    Public Sub TheGermanSettingGivesGermanTexts()
        ' Set before the main window is built, which reads the setting when it loads.
        EventViewerNUx.My.MySettings.Default.CultureNumber = 1
        ' frmStrings and frmFolderDetails are created after the main window has set the culture,
        ' so their resources load in German too.
        Using f As frmMain = ShownMain(), objStrings As New frmStrings(), objFolderDetails As New frmFolderDetails()
            Assert.Equal("Ordner", f.fraFolder.Text)
            Assert.Equal("Neues Gerät", objStrings.Label24.Text)
            Assert.Equal("Starttag übernehmen", objFolderDetails.btnSetStartDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheLanguageDialogStoresThePickAndAChangeShowsTheRestartNotice()
        EventViewerNUx.My.MySettings.Default.CultureNumber = 2
        Using f As frmMain = ShownMain()
            ' First answer picks German in the language dialog; the second clicks OK on the
            ' restart notice that follows the change.
            Using objAnswers As New DialogAnswers(Sub(d) CType(d, frmLanguage).btnGerman.PerformClick(), AddressOf DialogAnswers.ClickOK)
                f.SpracheToolStripMenuItem.PerformClick()
                Assert.Equal(1, EventViewerNUx.My.MySettings.Default.CultureNumber)
                ' Both answers were used, so the restart notice did open.
                Assert.True(objAnswers.AllUsed)
            End Using
            ' Only one answer is queued: picking the language already stored changes nothing.
            Using objAnswers As New DialogAnswers(Sub(d) CType(d, frmLanguage).btnGerman.PerformClick())
                f.SpracheToolStripMenuItem.PerformClick()
                Assert.Equal(1, EventViewerNUx.My.MySettings.Default.CultureNumber)
                ' No restart notice opens when the pick equals the stored setting.
                Assert.False(Forms.frmRestart.Visible)
            End Using
        End Using
    End Sub

End Class
