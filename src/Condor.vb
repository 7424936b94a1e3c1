' Computes the three components of the cross product of p1 - p2 and p2 - p3, the normal of the
' plane through three points.
Imports System.Math
Imports System.Drawing.Drawing2D

Module Condor

    Public Sub bidon(ByRef X As Integer)
        Dim p1, p2, p3, norm As st_ptXYZ
        norm.X = (p1.Y - p2.Y) * (p2.Z - p3.Z) - (p1.Z - p2.Z) * (p2.Y - p3.Y)
        norm.Y = (p1.Z - p2.Z) * (p2.X - p3.X) - (p1.X - p2.X) * (p2.Z - p3.Z)
        norm.Z = (p1.X - p2.X) * (p2.Y - p3.Y) - (p1.Y - p2.Y) * (p2.X - p3.X)
    End Sub
   
End Module
