' mclsSNAME: the name table SNAME's class. mclsSYOHN creates it and calls no member.
Public Class mclsSNAME
End Class
