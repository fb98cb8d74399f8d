' Keeps test data in memory in a DataSet of two keyed tables: TestConditions, with one row per
' Nome holding a number and a text value, and TestResults, with one row per Time holding five
' numeric readings. The parameterless constructor builds the schema. The add methods insert rows
' and accept changes at once, so the tables never hold pending edits. Reader methods look tables
' up by name and return rows or copy Double columns into arrays. The copy constructor and
' GetDataSetClone duplicate the data, while GetCopy shares it.
Imports System.Data
Public Class DataManagement
    'Dataset
    Private ds_ST As New DataSet
    'Table 1
    Private tab_TestConditions As New DataTable("TestConditions")
    'Table 2
    Private tab_TestResults As New DataTable("TestResults")


    'Costruttore
    Public Sub New()
        ' Replaces the DataSet made by the field initializer; the two table fields keep their
        ' initializer instances and are added to this new set below.
        ds_ST = New DataSet

        'Table 1
        'Creazione delle colonne della tabella 1
        tab_TestConditions.Columns.Add("Nome", Type.GetType("System.String"))
        tab_TestConditions.Columns.Add("Valore", Type.GetType("System.Double"))
        tab_TestConditions.Columns.Add("ValoreStr", Type.GetType("System.String"))
        'Primary key
        tab_TestConditions.PrimaryKey = New DataColumn() {tab_TestConditions.Columns("Nome")}
        ' With Nome as primary key, Rows.Find works by name and a second row with an equal Nome
        ' raises a constraint error, which AggiungiRiga_TestConditions avoids by removing the old
        ' row first.
        tab_TestConditions.AcceptChanges()

        ds_ST.Tables.Add(tab_TestConditions)

        'Table 2
        'Creazione delle colonne della tabella 2
        tab_TestResults.Columns.Add("Time", Type.GetType("System.Double"))
        tab_TestResults.Columns.Add("AveragePower", Type.GetType("System.Double"))
        tab_TestResults.Columns.Add("AccumalatedPower", Type.GetType("System.Double"))
        tab_TestResults.Columns.Add("Power", Type.GetType("System.Double"))
        tab_TestResults.Columns.Add("Vrms", Type.GetType("System.Double"))
        tab_TestResults.Columns.Add("Arms", Type.GetType("System.Double"))

        'Primary key
        tab_TestResults.PrimaryKey = New DataColumn() {tab_TestResults.Columns("Time")}
        ' Time is the key, so each time value can appear only once, and TrovareRiga_TestResults
        ' looks rows up by it.
        tab_TestResults.AcceptChanges()

        ds_ST.Tables.Add(tab_TestResults)

        ds_ST.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Builds the empty schema through Me.New, then swaps in a full copy of the other instance's
    ''' DataSet, so later edits to either instance do not reach the other.
    ''' </summary>
    Public Sub New(GestioneDati As DataManagement)
        Me.New()

        'Inizializzazione con copia da ODT
        SetDataSet(GestioneDati.GetDataSetClone)
        ds_ST.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Inserts or replaces by name: an existing row with the same Nome is marked deleted, the new
    ''' row is added, and AcceptChanges then drops the deleted one. Example: adding Freq with 50 and
    ''' then Freq with 60 leaves one Freq row, with Valore 60, now at the end of the table.
    ''' </summary>
    Public Sub AggiungiRiga_TestConditions(Nome As String, Valore As Double, ValoreStr As String)
        Dim Riga, Riga_OLD As DataRow
        'Controllo se è una chiave unica
        Riga_OLD = tab_TestConditions.Rows.Find(Nome)
        Riga = tab_TestConditions.NewRow

        If Riga_OLD IsNot Nothing Then
            tab_TestConditions.Rows.Find(Nome).Delete()
        End If
        Riga("Nome") = Nome
        Riga("Valore") = Valore
        Riga("ValoreStr") = ValoreStr
        tab_TestConditions.Rows.Add(Riga)

        tab_TestConditions.AcceptChanges()
    End Sub

    Public Sub AggiungiRiga_TestResults(Time As Double, AveragePower As Double, AccumalatedPower As Double, Power As Double, Vrms As Double, Arms As Double)
        Dim Riga As DataRow
        Riga = tab_TestResults.NewRow

        Riga("Time") = Time
        Riga("AveragePower") = AveragePower
        Riga("AccumalatedPower") = AccumalatedPower
        Riga("Power") = Power

        Riga("Vrms") = Vrms
        Riga("Arms") = Arms
      
        ' Rows.Add throws when Time already exists, because Time is the key; the exception is
        ' caught, so the earlier row for that time stays and the new values are not stored.
        Try
            tab_TestResults.Rows.Add(Riga)
            tab_TestResults.AcceptChanges()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Matches on the Time key and returns Nothing when no row has exactly that Double value.
    ''' </summary>
    Public Function TrovareRiga_TestResults(Time As Double) As DataRow
        Return tab_TestResults.Rows.Find(Time)

    End Function

    ''' <summary>
    ''' Removes every row of the named table but keeps its columns and key.
    ''' </summary>
    Public Sub CancellaTabella(ByVal NomeTabella As String)
        ds_ST.Tables(NomeTabella).Rows.Clear()
        ds_ST.Tables(NomeTabella).AcceptChanges()
    End Sub

    Public Function SelezionaValore(NomeTabella As String, NomeValore As String) As DataRow
        Dim tab_Temp As DataTable
        Dim rowArray() As DataRow
        Dim Riga As DataRow
        tab_Temp = ds_ST.Tables(NomeTabella)
        If tab_Temp.Rows.Count > 0 Then
            ' Single quotes are doubled for the filter syntax, e.g. it's becomes 'it''s'. Only
            ' TestConditions has a Nome column. If the table has rows but none matches, the
            ' answer is Nothing, as for an empty table.
            rowArray = tab_Temp.Select("Nome = '" & Replace(NomeValore, "'", "''") & "'")
            ' Nome is the key of TestConditions, so at most one row can match and the first is
            ' taken.
            Riga = If(rowArray.Length > 0, rowArray(0), Nothing)
        Else
            Riga = Nothing
        End If
        Return Riga
    End Function

    Public Function NumeroRighe(NomeTabella As String) As Integer
        Return ds_ST.Tables(NomeTabella).Rows.Count
    End Function

    Public Function SelezionaColonna(NomeTabella As String, NomeColonna As String) As Double()
        Dim tab_Temp As DataTable
        Dim DataSrc() As Double
        Dim Riga As DataRow
        Dim i As Integer
        i = 0

        ' For an empty table this sizes the array to -1, which gives a zero-length array. Values
        ' come out in the table's row order, and each cell is converted to Double, so the column
        ' must hold numbers.
        ReDim DataSrc(ds_ST.Tables(NomeTabella).Rows.Count - 1)
        tab_Temp = ds_ST.Tables(NomeTabella)
        For Each Riga In tab_Temp.Rows
            DataSrc(i) = Riga(NomeColonna)
            i = i + 1
        Next
        Return DataSrc
    End Function

    Public Function SelezionaTabella(NomeTabella As String) As Double(,)
        Dim tab_Temp As DataTable
        Dim DataSrc(,) As Double
        Dim Riga As DataRow
        Dim i As Integer
        i = 0

        ' Fixed at six columns read by position 0 to 5, matching the TestResults column order set
        ' in the constructor; the result is indexed (row, column).
        ReDim DataSrc(ds_ST.Tables(NomeTabella).Rows.Count - 1, 5)
        tab_Temp = ds_ST.Tables(NomeTabella)
        For Each Riga In tab_Temp.Rows
            DataSrc(i, 0) = Riga(0) 'Time
            DataSrc(i, 1) = Riga(1) 'AveragePower
            DataSrc(i, 2) = Riga(2) 'AccumalatedPower
            ' Column 3 is Power.
            DataSrc(i, 3) = Riga(3)
            DataSrc(i, 4) = Riga(4) 'Vrms
            DataSrc(i, 5) = Riga(5) 'Irms
    
            i = i + 1
        Next
        Return DataSrc
    End Function

    'Auto clone
    Public Function GetCopy() As DataManagement
        ' MemberwiseClone is shallow: the copy shares this instance's DataSet and tables, so rows
        ' added through either show in both. The copy constructor gives separate data.
        Return DirectCast(Me.MemberwiseClone(), DataManagement)
    End Function

    'Funzioni per restituire la tabella
    Public Function GetDataSetClone() As DataSet
        ' DataSet.Copy duplicates schema, keys and rows, giving the caller a set independent of
        ' this one.
        Return ds_ST.Copy
    End Function

    'Funzioni per inizializzare il dataset
    Public Sub SetDataSet(ds As DataSet)
        ' The DataSet is kept by reference. The table fields are re-pointed to its tables by name
        ' and become Nothing if it lacks either table.
        ds_ST = ds
        tab_TestConditions = ds_ST.Tables("TestConditions")
        tab_TestResults = ds_ST.Tables("TestResults")
    End Sub

End Class
