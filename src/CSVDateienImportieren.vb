Imports System.Text
Imports System.Math
Imports LumenWorks.Framework.IO.Csv
Imports System.Data.OleDb

''' <summary>
''' Selects between two import variants; the shown code does not use either value.
''' </summary>
Public Enum CSVImportVariante
    VARIANTE1
    VARIANTE2
End Enum

''' <summary>
''' Groups the settings for one CSV import: source file, delimiter and quote characters, header
''' flag, target DataSet and table, text encoding and import variant.
''' </summary>
Public Structure CSVImportDateiParams
    Public Quelldateiname As String
    Public TRENNER As Char
    Public Quote As Char
    Public Dateityp As String
    Public HasHeader As Boolean
    Public Zieldataset As DataSet
    Public ZielTabellenname As String
    Public Encodierung As Text.Encoding
    Public ImportVariante As CSVImportVariante
End Structure
