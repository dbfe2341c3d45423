' Declares an empty public class, compiled with late binding and implicit narrowing allowed.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' With no members, instances expose only what Object provides.
''' </summary>
Public Class pdaAggregatePanel

End Class
