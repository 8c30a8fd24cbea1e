' Holds one row identified by Id that links a WysylkaId and a PozycjeZleceniaId with an Ilosc
' value, and reads and writes it through clsSqlRunner. It follows the same pattern as
' clsPozycjeSchematuProdukcji. Loading by id uses query 1. Save inserts with query 2 while Id is
' -1 and updates with query 3 otherwise. Delete uses query 4. Each step is skipped when the
' connection is not open.
Imports System.Data.Odbc
Imports BasicClasses

Public Class clsPozycjeWysylki
  Private mvarId As Integer
  Private mvarWysylkaId As Integer
  Private mvarPozycjeZleceniaId As Integer
  ''' <summary>
  ''' Ilosc is text, and an empty string marks an unset or null value, unlike the "null" marker used
  ''' in clsPozycjeSchematuProdukcji.
  ''' </summary>
  Private mvarIlosc As String


  Public Property Id() As Integer
    Get
      Return mvarId
    End Get
    Set(ByVal value As Integer)
      mvarId = value
    End Set
  End Property
  Public Property WysylkaId() As Integer
    Get
      Return mvarWysylkaId
    End Get
    Set(ByVal value As Integer)
      mvarWysylkaId = value
    End Set
  End Property
  Public Property PozycjeZleceniaId() As Integer
    Get
      Return mvarPozycjeZleceniaId
    End Get
    Set(ByVal value As Integer)
      mvarPozycjeZleceniaId = value
    End Set
  End Property
  Public Property Ilosc() As String
    Get
      Return mvarIlosc
    End Get
    Set(ByVal value As String)
      mvarIlosc = value
    End Set
  End Property

  ''' <summary>
  ''' Id -1 makes Save insert, and the two link ids also start at -1.
  ''' </summary>
  Public Sub New()
    mvarId = -1
    mvarWysylkaId = -1
    mvarPozycjeZleceniaId = -1
    mvarIlosc = ""
  End Sub

  ''' <summary>
  ''' Without an open connection or a returned row, only Id is set and the other fields keep 0 and
  ''' Nothing.
  ''' </summary>
  Public Sub New(ByVal ID As Integer, _
                 ByVal lvarDbHolder As clsDataBase, _
                 ByRef ErrorHandler As clsErrorHandler)
    mvarId = ID

    Dim lvarOdbcDataReader As OdbcDataReader = Nothing

    If lvarDbHolder.IsOpen Then
      Dim lvarSqlRunner As clsSqlRunner
      lvarSqlRunner = New clsSqlRunner(lvarDbHolder, _
                        "queries_oem", "cls_pozycje_wysylki", 1, ErrorHandler)
      With lvarSqlRunner
        .AddParameter("p_id_pozycje_wysylki", mvarId)
        lvarOdbcDataReader = .ExecuteQuery()
      End With

      If lvarOdbcDataReader.HasRows Then
        Do While lvarOdbcDataReader.Read()
          ' Database nulls become -1 for the ids and an empty string for Ilosc, matching the
          ' parameterless constructor. With several rows, the last one wins.
          mvarWysylkaId = IIf(IsDBNull(lvarOdbcDataReader.Item("wysylka_id")), -1, lvarOdbcDataReader.Item("wysylka_id"))
          mvarPozycjeZleceniaId = IIf(IsDBNull(lvarOdbcDataReader.Item("pozycje_zlecenia_id")), -1, lvarOdbcDataReader.Item("pozycje_zlecenia_id"))
          mvarIlosc = IIf(IsDBNull(lvarOdbcDataReader.Item("ilosc")), "", lvarOdbcDataReader.Item("ilosc"))
        Loop
      End If
      lvarOdbcDataReader.Close()
    End If
  End Sub


  ''' <summary>
  ''' Chooses insert or update by Id. On insert, the id read back replaces -1, so repeated Saves
  ''' update the same row. If nothing is returned, Id stays -1.
  ''' </summary>
  Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
    Dim lvarOdbcDataReader As OdbcDataReader = Nothing

    If lvarDBHolder.IsOpen Then
      If mvarId = -1 Then
        Dim lvarSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_wysylki", 2, ErrorHandler)
        With lvarSqlRunner
          .AddParameter("p_wysylka_id", mvarWysylkaId)
          .AddParameter("p_pozycje_zlecenia_id", mvarPozycjeZleceniaId)
          .AddParameter("p_ilosc", mvarIlosc)
          lvarOdbcDataReader = .ExecuteQuery()
        End With
        If lvarOdbcDataReader.HasRows Then
          Do While lvarOdbcDataReader.Read()
            mvarId = lvarOdbcDataReader.Item("id")
          Loop
        End If
      Else
        Dim lvarSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_wysylki", 3, ErrorHandler)
        With lvarSqlRunner
          .AddParameter("p_id_pozycje_wysylki", mvarId)
          .AddParameter("p_wysylka_id", mvarWysylkaId)
          .AddParameter("p_pozycje_zlecenia_id", mvarPozycjeZleceniaId)
          .AddParameter("p_ilosc", mvarIlosc)
          lvarOdbcDataReader = .ExecuteQuery()
        End With
      End If
      ' One Close covers the reader of either branch.
      lvarOdbcDataReader.Close()
    End If
  End Sub

  ''' <summary>
  ''' Only Id is sent. The object keeps its values, so saving it afterwards runs the update query
  ''' for that Id.
  ''' </summary>
  Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
    Dim lvarOdbcDataReader As OdbcDataReader = Nothing
    If lvarDbHolder.IsOpen Then
      Dim lvarSqlRunner As clsSqlRunner
      lvarSqlRunner = New clsSqlRunner(lvarDbHolder, _
       "queries_oem", "cls_pozycje_wysylki", 4, ErrorHandler)
      With lvarSqlRunner
        .AddParameter("p_id_pozycje_wysylki", mvarId)
        lvarOdbcDataReader = .ExecuteQuery()
      End With
      lvarOdbcDataReader.Close()
    End If
  End Sub
End Class
