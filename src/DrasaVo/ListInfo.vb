' Maps a product ID from 1 to 14 and a language name to fixed values: a display name, three FTP
' download addresses for a version's install package, data file and configuration file, and one
' stored value per ID kept in private fields. Every lookup is a nested Select Case, first on the
' language and then on the ID, or on the ID alone for the stored value. The functions share no
' state except the read-only fields that GetHash returns. The three address builders place the
' caller's version and beta suffix in the same folder layout and differ only in the file name at
' the end. Any ID or language outside the listed cases gives an empty string rather than an error,
' so callers must test for "" before using a result. The ID numbering is repeated by hand in every
' function, so adding or renumbering a product means editing all five tables together.
Namespace DrasaVo
''' <summary>
''' Module members are shared, so the fields below exist once for the whole program and the
''' functions are called without creating an instance.
''' </summary>
Module ListInfo



    ''' <summary>
    ''' Fourteen private values, one per product ID, read only through GetHash. They are declared As
    ''' Object even though each is set to a string, so GetHash passes them back as Object. Names end
    ''' in the matching ID up to 12, which keeps the link between field and ID visible when editing
    ''' the table.
    ''' </summary>
    Private HashExpert1 As Object = "<ARCHIVE_PASSWORD_1>"
    Private HashPlus2 As Object = "<ARCHIVE_PASSWORD_2>"
    Private HashBasic3 As Object = "<ARCHIVE_PASSWORD_3>"
    Private HashPsych4 As Object = "<ARCHIVE_PASSWORD_4>"
    Private HashPathfinder5 As Object = "<ARCHIVE_PASSWORD_5>"
    Private HashMediator6 As Object = "<ARCHIVE_PASSWORD_6>"
    Private HashIndagator7 As Object = "<ARCHIVE_PASSWORD_7>"
    Private HashIndagatorPsych8 As Object = "<ARCHIVE_PASSWORD_8>"
    Private HashMNLSexpert9 As Object = "<ARCHIVE_PASSWORD_9>"
    Private HashMNLSplus10 As Object = "<ARCHIVE_PASSWORD_10>"
    Private HashMNLSbasic11 As Object = "<ARCHIVE_PASSWORD_11>"
    Private HashMNLSPsych12 As Object = "<ARCHIVE_PASSWORD_12>"
    ''' <summary>
    ''' This field and the next carry no numeric suffix. GetHash ties this one to SoftwareID "13"
    ''' and the next to "14", so that mapping lives only in the Select Case below.
    ''' </summary>
    Private HashHorse As Object = "<ARCHIVE_PASSWORD_13>"
    Private HashEquin As Object = "<ARCHIVE_PASSWORD_14>"


    ''' <summary>
    ''' Returns the display name for a product ID in the given language. Both parameters and the
    ''' return value have no declared type, so they are Object. The language must equal "Deutsch" or
    ''' "English" exactly as written for any name to come back.
    ''' </summary>
    Function GetProgrammName(ID, lang)
        ' The language is tested before the ID, so a valid ID paired with any other language text,
        ' for example "German" or an empty string, still ends in the outer Case Else and returns
        ' "".
        Select Case lang
            Case "Deutsch"
                ' IDs are matched against integer literals 1 to 14. Names for IDs 1 to 8, 13 and
                ' 14 are the same text in both language branches, so changing one of those names
                ' means editing it twice.
                Select Case ID
                    Case 1
                        GetProgrammName = "IXLAZA HUMAN expert"
                    Case 2
                        GetProgrammName = "IXLAZA HUMAN plus"
                    Case 3
                        GetProgrammName = "IXLAZA HUMAN basic"
                    Case 4
                        GetProgrammName = "IXLAZA HUMAN psych"
                    Case 5
                        GetProgrammName = "OBERON® Pathfinder"
                    Case 6
                        GetProgrammName = "OBERON® Mediator"
                    Case 7
                        GetProgrammName = "OBERON® Indagator"
                    Case 8
                        GetProgrammName = "OBERON® Indagator Psyche"
                    Case 9
                        GetProgrammName = "IXLAZA MNLS Entwicklungssystem expert"
                    Case 10
                        GetProgrammName = "IXLAZA MNLS Entwicklungssystem plus"
                    Case 11
                        GetProgrammName = "IXLAZA MNLS Entwicklungssystem basic"
                    Case 12
                        GetProgrammName = "IXLAZA MNLS Entwicklungssystem psych"
                    Case 13
                        GetProgrammName = "IXLAZA HORSE"
                    Case 14
                        GetProgrammName = "EQUIN® BASIC"
                    ' Covers 0, negative values, 15 and above, and any other value that equals
                    ' none of the listed integers.
                    Case Else
                        GetProgrammName = ""

                End Select
            ' Mirrors the German table case for case. Only IDs 9 to 12 return different text,
            ' where one German word is replaced by "development system". For example, ID 10 gives
            ' a name ending in "development system plus".
            Case "English"
                Select Case ID
                    Case 1
                        GetProgrammName = "IXLAZA HUMAN expert"
                    Case 2
                        GetProgrammName = "IXLAZA HUMAN plus"
                    Case 3
                        GetProgrammName = "IXLAZA HUMAN basic"
                    Case 4
                        GetProgrammName = "IXLAZA HUMAN psych"
                    Case 5
                        GetProgrammName = "OBERON® Pathfinder"
                    Case 6
                        GetProgrammName = "OBERON® Mediator"
                    Case 7
                        GetProgrammName = "OBERON® Indagator"
                    Case 8
                        GetProgrammName = "OBERON® Indagator Psyche"
                    Case 9
                        GetProgrammName = "IXLAZA MNLS development system expert"
                    Case 10
                        GetProgrammName = "IXLAZA MNLS development system plus"
                    Case 11
                        GetProgrammName = "IXLAZA MNLS development system basic"
                    Case 12
                        GetProgrammName = "IXLAZA MNLS development system psych"
                    Case 13
                        GetProgrammName = "IXLAZA HORSE"
                    Case 14
                        GetProgrammName = "EQUIN® BASIC"
                    Case Else
                        GetProgrammName = ""

                End Select
            ' Reached for any language outside the two literals. There is no fallback to the other
            ' language, so the result is always "" here whatever the ID.
            Case Else
                GetProgrammName = ""

        End Select
    End Function

    ''' <summary>
    ''' Builds the FTP address of a version's install package. In the German branch the address has
    ''' the form base/folder/&lt;currentVersion&gt;&lt;betaPathway&gt;/InstallPack.dat. The English
    ''' branch inserts "English/" after the folder. For example, ID 2, "English", version "3.1" and
    ''' an empty betaPathway give ".../IxlazaHumanPlus/English/3.1/InstallPack.dat". Unknown IDs or
    ''' languages return "".
    ''' </summary>
    Function GetUrlInstallPack(ID, lang, currentVersion, betaPathway)


        ' The folder names below do not follow the display names. IDs 5 to 8 use "Ixlaza..."
        ' folders for OBERON products, and IDs 9 to 12 keep the German "Entwicklungssystem" even
        ' under English. So a folder cannot be derived from GetProgrammName.
        Select Case lang
            ' German addresses put the version folder directly under the product folder, with no
            ' language segment in between.
            Case "Deutsch"
                Select Case ID
                    Case 1
                        ' currentVersion and betaPathway are joined with & and no separator, so
                        ' betaPathway must carry any delimiter it needs. Version "3.1" with
                        ' betaPathway "_beta" gives a folder "3.1_beta". An empty betaPathway
                        ' selects the plain version folder. Because & treats Nothing as an empty
                        ' string, passing Nothing behaves like "".
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 2
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 3
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 4
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 5
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 6
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 7
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 8
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 9
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 10
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 11
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 12
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 13
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 14
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/EquinBasic/" & currentVersion & betaPathway & "/InstallPack.dat"
                    ' Any ID outside 1 to 14 gives "" instead of an address, so a caller must
                    ' check for "" before starting a download.
                    Case Else
                        GetUrlInstallPack = ""

                End Select
            ' Uses the same fourteen product folders as the German branch, with an extra
            ' "English/" segment between the product folder and the version. The German branch has
            ' no matching language segment, so the two layouts differ by one folder level.
            Case "English"
                Select Case ID
                    Case 1
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 2
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 3
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 4
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 5
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 6
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 7
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 8
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 9
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 10
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 11
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 12
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 13
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case 14
                        GetUrlInstallPack = "ftp://updateuser@files.example/UpdateMV/EquinBasic/English/" & currentVersion & betaPathway & "/InstallPack.dat"
                    Case Else
                        GetUrlInstallPack = ""
                End Select
            ' An unknown language gives "" even for a valid ID, matching the other lookups in this
            ' module.
            Case Else
                GetUrlInstallPack = ""
        End Select
    End Function


    ''' <summary>
    ''' Builds the address of the data.dat file for a product version. It uses the same folders,
    ''' language segment and version suffix as GetUrlInstallPack, so both files are fetched from one
    ''' folder. For the same arguments, the two results differ only after the last slash.
    ''' </summary>
    Function GetUrlDataApp(ID, lang, currentVersion, betaPathway)


        ' The language again decides the branch before the ID, so an unrecognized language returns
        ' "" for every ID.
        Select Case lang
            Case "Deutsch"
                Select Case ID
                    Case 1
                        ' Only the file name differs from the install package address. For
                        ' example, ID 13, "Deutsch", version "2.0" and betaPathway "" give
                        ' ".../IxlazaHorse/2.0/data.dat".
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/" & currentVersion & betaPathway & "/data.dat"
                    Case 2
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/" & currentVersion & betaPathway & "/data.dat"
                    Case 3
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/" & currentVersion & betaPathway & "/data.dat"
                    Case 4
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/" & currentVersion & betaPathway & "/data.dat"
                    Case 5
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/" & currentVersion & betaPathway & "/data.dat"
                    Case 6
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/" & currentVersion & betaPathway & "/data.dat"
                    Case 7
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/" & currentVersion & betaPathway & "/data.dat"
                    Case 8
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/" & currentVersion & betaPathway & "/data.dat"
                    Case 9
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/" & currentVersion & betaPathway & "/data.dat"
                    Case 10
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/" & currentVersion & betaPathway & "/data.dat"
                    Case 11
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/" & currentVersion & betaPathway & "/data.dat"
                    Case 12
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/" & currentVersion & betaPathway & "/data.dat"
                    Case 13
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/" & currentVersion & betaPathway & "/data.dat"
                    Case 14
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/EquinBasic/" & currentVersion & betaPathway & "/data.dat"
                    ' Unknown IDs return "", as in the other builders, so a caller can handle an
                    ' empty result the same way for all three files.
                    Case Else
                        GetUrlDataApp = ""
                End Select
            ' English addresses add the language folder. For example, ID 3, version "1.5" and
            ' betaPathway "" give an address ending in "/English/1.5/data.dat".
            Case "English"
                Select Case ID
                    Case 1
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 2
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 3
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 4
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 5
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 6
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 7
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 8
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 9
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 10
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 11
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 12
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 13
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/English/" & currentVersion & betaPathway & "/data.dat"
                    Case 14
                        GetUrlDataApp = "ftp://updateuser@files.example/UpdateMV/EquinBasic/English/" & currentVersion & betaPathway & "/data.dat"
                    Case Else
                        GetUrlDataApp = ""
                End Select
            ' Any language other than "Deutsch" or "English" falls here and gives an empty
            ' address.
            Case Else
                GetUrlDataApp = ""
        End Select
    End Function

    ''' <summary>
    ''' Builds the address of config.ini inside the same version folder as the install package and
    ''' data file. The three builders must be kept in step: a folder renamed in one but not the
    ''' others would make the config download read from a different folder than the package and data
    ''' file.
    ''' </summary>
    Function GetUrlDataAppConfig(ID, lang, currentVersion, betaPathway)
        Select Case lang
            ' The suffix is appended straight to the version. ID 14, version "4.0" and betaPathway
            ' "b" give an address ending in "/4.0b/config.ini".
            Case "Deutsch"
                Select Case ID
                    Case 1
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/" & currentVersion & betaPathway & "/config.ini"
                    Case 2
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/" & currentVersion & betaPathway & "/config.ini"
                    Case 3
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/" & currentVersion & betaPathway & "/config.ini"
                    Case 4
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/" & currentVersion & betaPathway & "/config.ini"
                    Case 5
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/" & currentVersion & betaPathway & "/config.ini"
                    Case 6
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/" & currentVersion & betaPathway & "/config.ini"
                    Case 7
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/" & currentVersion & betaPathway & "/config.ini"
                    Case 8
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/" & currentVersion & betaPathway & "/config.ini"
                    Case 9
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/" & currentVersion & betaPathway & "/config.ini"
                    Case 10
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/" & currentVersion & betaPathway & "/config.ini"
                    Case 11
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/" & currentVersion & betaPathway & "/config.ini"
                    Case 12
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/" & currentVersion & betaPathway & "/config.ini"
                    Case 13
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/" & currentVersion & betaPathway & "/config.ini"
                    Case 14
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/EquinBasic/" & currentVersion & betaPathway & "/config.ini"
                    Case Else
                        GetUrlDataAppConfig = ""
                End Select
            ' Same folders with the "English/" segment inserted, exactly as in GetUrlInstallPack
            ' and GetUrlDataApp for this language.
            Case "English"
                Select Case ID
                    Case 1
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanExpert/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 2
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPlus/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 3
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanBasic/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 4
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHumanPsych/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 5
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaPathfinder/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 6
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaMediator/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 7
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagator/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 8
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaIndagatorPsyche/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 9
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemExpert/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 10
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPlus/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 11
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemBasic/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 12
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/MNLSEntwicklungssystemPsych/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 13
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/IxlazaHorse/English/" & currentVersion & betaPathway & "/config.ini"
                    Case 14
                        GetUrlDataAppConfig = "ftp://updateuser@files.example/UpdateMV/EquinBasic/English/" & currentVersion & betaPathway & "/config.ini"
                    ' IDs outside 1 to 14 give an empty address, which the caller must detect
                    ' itself, since nothing is raised here.
                    Case Else
                        GetUrlDataAppConfig = ""
                End Select
            ' An unrecognized language returns "" whatever the ID, as in every other lookup in
            ' this module.
            Case Else
                GetUrlDataAppConfig = ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the field stored for the given ID, or "" for any other input. It takes no language
    ''' argument, so one value serves both the German and English addresses of a product.
    ''' </summary>
    Function GetHash(SoftwareID)
        ' SoftwareID is compared with string literals "1" to "14", while the other functions
        ' compare their ID with integer literals. A string such as "01" or " 1" matches none of
        ' these cases and ends in Case Else.
        Select Case SoftwareID
            ' Each case returns the field whose name ends in the same number. This keeps the ID
            ' order used by the name and address tables above.
            Case "1"
                GetHash = HashExpert1
            Case "2"
                GetHash = HashPlus2
            Case "3"
                GetHash = HashBasic3
            Case "4"
                GetHash = HashPsych4
            Case "5"
                GetHash = HashPathfinder5
            Case "6"
                GetHash = HashMediator6
            Case "7"
                GetHash = HashIndagator7
            Case "8"
                GetHash = HashIndagatorPsych8
            Case "9"
                GetHash = HashMNLSexpert9
            Case "10"
                GetHash = HashMNLSplus10
            Case "11"
                GetHash = HashMNLSbasic11
            Case "12"
                GetHash = HashMNLSPsych12
            ' IDs 13 and 14 map to the two fields that have no numeric suffix in their names.
            Case "13"
                GetHash = HashHorse
            Case "14"
                GetHash = HashEquin
            ' The default is a String literal, while matched cases return the Object fields.
            ' Either way the caller receives an Object and should compare it with "" before use.
            Case Else
                GetHash = ""
        End Select


    End Function

End Module
End Namespace
