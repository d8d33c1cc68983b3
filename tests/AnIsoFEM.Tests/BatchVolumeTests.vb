Public Class BatchVolumeTests

    ''' <summary>
    ''' Two unit cubes side by side; the top corner (2,1,1) of the second is raised to (2,1,2),
    ''' edges kept straight (mid-side nodes at the edge midpoints): its top face is
    ''' z = 1 + (x - 1)y, so its volume is 1 + 1/4. The first cube is of a second material;
    ''' weights are volume × SpecWeight.
    ''' </summary>
    <Fact>
    Public Sub VolumeOfDistortedElementIsExact()
        Block(2, 1, 1)
        Dim n17 = NodeAt(2, 1, 1), n16 = NodeAt(2, 0.5, 1), n18 = NodeAt(1.5, 1, 1), n11 = NodeAt(2, 1, 0.5)
        Zdata(n17) = 2 : Zdata(n16) = 1.5 : Zdata(n18) = 1.5 : Zdata(n11) = 1
        Nmat = 2
        ReDim Preserve SpecWeight(2)
        SpecWeight(1) = 2 : SpecWeight(2) = 3
        NumMat(1) = 2
        Using f As New AnIsoFVol
            f.Show()
            Assert.Equal(1.25, f.VolMat(1), 4)
            Assert.Equal(1.0, f.VolMat(2), 4)
            Assert.Equal(2.25, f.VolMat(0), 4)
            Assert.Equal(2.5, f.WeightMat(1), 4)
            Assert.Equal(2.5 + 3.0, f.WeightMat(0), 4)
        End Using
    End Sub
End Class
