''' <summary>
''' Converts angles between radians and degrees, scaling by 180 over pi or its inverse.
''' </summary>
Module modNumbers


    Public Function RadToDeg(ByVal radAngle As Double) As Double
        Return (radAngle * 180) / Math.PI
    End Function

    Public Function DegToRad(ByVal degAngle As Double) As Double
        Return (degAngle * Math.PI) / 180
    End Function

End Module
