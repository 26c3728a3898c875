namespace External.Pdf.Encryption { }
