<?xml version="1.0" encoding="utf-8"?>
<!-- Darstellungsbibliothek des Hauptfensters (frmHaupt.InitializeAppStyling). Leer: die
     Steuerelemente behalten ihre eigene Darstellung. -->
<styleLibrary name="Office2013DarkGray" />
