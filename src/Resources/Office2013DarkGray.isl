<?xml version="1.0" encoding="utf-8"?>
<!-- Platzhalter fuer die Style-Bibliothek Office2013DarkGray: die Stand-in ApplicationStyleLibrary liest den Inhalt nicht. -->
<styleLibrary />
