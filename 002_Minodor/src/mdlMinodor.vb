' Holds two further data adapter IDs and small module routines, chiefly a one-time database
' upgrade keyed on the DBVERSION program parameter.
Imports Minodor.PRP

Module mdlMinodor

    Public Const FBDataadapter_Vorgang As Integer = 130
    Public Const FBDataadapter_Artikelfehler As Integer = 140

    Public Sub Programm_Abbruch()
    End Sub

    Public Sub Datenbank_auf_Updates_Pruefen()

        ' Runs only while DBVERSION is 0: adds USTDIDNR to MELDUNG if it is missing, then sets
        ' DBVERSION to 1 so that later starts skip this step.
        If CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER")) = 0 Then
            If Not FBExistsField("MELDUNG", "USTDIDNR", Nothing, True) Then
                FBCreateTableField("MELDUNG", "USTDIDNR", FBFeldtypen.TEXT, False, 50, False)
            End If
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, 1, "APPPARAMETER")
        End If

    End Sub

    Public Function ChilkatFtp_Verbindung_Aufbauen(Komplett As Boolean) As String

        ChilkatFtp_Verbindung_Aufbauen = ""

    End Function

    Public Sub MediaQueueFormularupdate(Anzeigebild As Image, Prozent As Integer)

        If IsNothing(Anzeigebild) Then Exit Sub

    End Sub

End Module
