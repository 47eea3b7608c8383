' Keeps the features used in the CAD points fit, saved as an XML array, and offers list-style
' access through an enumerator, an indexer, Find and Count. Add ignores an item already present,
' and Remove ignores one that is absent. FeatureActualsChanged raises FitInvalidated at most once
' per call, and only when the changed feature is used in the fit. RestoreReferences passes the
' reload step on to each fit feature.
#Region "Imports"

Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex.Instrumentation
Imports System.Xml.Serialization
#End Region ' Imports

Public Class CADPointsFitFeatures

  Public Event FitInvalidated()

  <XmlArray("PointsFitFeatureList")>
  <XmlArrayItem("PointsFitFeature")>
  Public Features As New List(Of CADPointsFitFeature)

  Public Function GetEnumerator() As IEnumerator(Of CADPointsFitFeature)
    Return Features.GetEnumerator
  End Function

  Default Public ReadOnly Property GetValue(index As Integer) As CADPointsFitFeature
    Get
      Return Features(index)
    End Get
  End Property

  Public Sub Add(theFeature As CADPointsFitFeature)
    If Not Features.Contains(theFeature) Then
      Features.Add(theFeature)
    End If
  End Sub

  Public Sub Remove(theFeature As CADPointsFitFeature)
    If Features.Contains(theFeature) Then
      Features.Remove(theFeature)
    End If
  End Sub

  Public Sub RemoveLast()
    If Features.Count > 0 Then
      Dim lastIndex As Integer = Features.Count - 1
      Dim last As CADPointsFitFeature = Features(lastIndex)
      ' Does nothing on an empty list. Remove by value drops the first matching entry.
      Features.Remove(last)
    End If
  End Sub

  Public Sub Clear()
    ' Iterates a copy because Remove changes Features, and changing a List during For Each throws
    ' InvalidOperationException.
    Dim copy As New List(Of CADPointsFitFeature)(Features)
    For Each fitFeature As CADPointsFitFeature In copy
      Remove(fitFeature)
    Next
  End Sub

  Friend Sub FeatureActualsChanged(theFeature As Feature, wp As Workpiece)
    For Each fitFeature In Features
      ' Matches by reference, and only features with UseInFit set count.
      If fitFeature.Feature Is theFeature AndAlso fitFeature.UseInFit Then
        RaiseEvent FitInvalidated()
        Exit For
      End If ' fitFeature.Feature Is theFeature AndAlso fitFeature.UseInFit
    Next fitFeature
  End Sub

  Public Function Find(match As Predicate(Of CADPointsFitFeature)) As CADPointsFitFeature
    Return Features.Find(match)
  End Function

  Public ReadOnly Property Count As Integer
    Get
      Return Features.Count
    End Get
  End Property

  Public Sub RestoreReferences(insp As Inspection)
    For Each fitFeature As CADPointsFitFeature In Features
      fitFeature.RestoreReferences(insp)
    Next fitFeature
  End Sub

End Class
