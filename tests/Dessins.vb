''' <summary>
''' Small drawings in the XML form that the Teigha stand-in reads (see README.md), written where a test asks.
''' </summary>
Public Module Dessins

    ''' <summary>
    ''' Two layouts besides Model (listed out of tab order); layers "0", "ETEINT" (off) and "GELE" (frozen);
    ''' blocks: VANNE (plain, description "Vanne 1/4 tour", a hatch and a solid), POMPE (REFERENCE and
    ''' QUANTITE attributes), "*U2", an anonymous copy of the dynamic block VANNE_DYN with visibility states.
    ''' Model space: VANNE x2 (2A, 2B), VANNE on ETEINT (2C), POMPE x2 (3A: R1/2, 3B: R2/3), "*U2" (4A, Ferme).
    ''' </summary>
    Public Const Exemple As String =
"<drawing version=""AC1027"" current=""Model"">
  <layer name=""0"" color=""7""/>
  <layer name=""ETEINT"" off=""true""/>
  <layer name=""GELE"" frozen=""true""/>
  <block name=""VANNE"" description=""Vanne 1/4 tour"">
    <line x1=""0"" y1=""0"" x2=""10"" y2=""0""/><line x1=""10"" y1=""0"" x2=""10"" y2=""10""/>
    <hatch/><solid/>
  </block>
  <block name=""POMPE"" description=""Pompe"">
    <circle cx=""0"" cy=""0"" r=""5""/>
    <attdef tag=""REFERENCE"" text="""" x=""0"" y=""-6""/><attdef tag=""QUANTITE"" text=""1"" x=""0"" y=""-8""/>
  </block>
  <block name=""VANNE_DYN"" description=""Vanne motorisee"">
    <state name=""Ouvert""/><state name=""Ferme""/>
    <line x1=""0"" y1=""0"" x2=""4"" y2=""4""/>
  </block>
  <block name=""*U2"" trueName=""VANNE_DYN"">
    <state name=""Ouvert""/><state name=""Ferme""/>
    <line x1=""0"" y1=""0"" x2=""4"" y2=""4""/>
  </block>
  <layout name=""Model"" tab=""0""/>
  <layout name=""Folio 2"" tab=""2""/>
  <layout name=""Folio 1"" tab=""1""/>
  <model>
    <insert handle=""2A"" block=""VANNE"" x=""0"" y=""0""/>
    <insert handle=""2B"" block=""VANNE"" x=""50"" y=""0""/>
    <insert handle=""2C"" block=""VANNE"" layer=""ETEINT"" x=""100"" y=""0""/>
    <insert handle=""3A"" block=""POMPE"" x=""0"" y=""50""><attrib tag=""REFERENCE"" text=""R1""/><attrib tag=""QUANTITE"" text=""2""/></insert>
    <insert handle=""3B"" block=""POMPE"" x=""50"" y=""50""><attrib tag=""REFERENCE"" text=""R2""/><attrib tag=""QUANTITE"" text=""3""/></insert>
    <insert handle=""4A"" block=""*U2"" dynblock=""VANNE_DYN"" x=""0"" y=""100"" visibility=""Ferme""/>
  </model>
</drawing>"

    ''' <summary>Writes the drawing into a new folder of the test run and returns its path.</summary>
    Public Function Ecrire(Optional Contenu As String = Exemple, Optional Nom As String = "plan.dwg") As String
        Dim Dossier As String = Path.Combine(Ui.Dossier, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dossier)
        Dim Chemin As String = Path.Combine(Dossier, Nom)
        File.WriteAllText(Chemin, Contenu)
        Return Chemin
    End Function

    ''' <summary>Reads a drawing through the stand-in, as the program's classes do.</summary>
    Public Function Lire(Chemin As String) As Teigha.DatabaseServices.Database
        Dim Db As New Teigha.DatabaseServices.Database(False, False)
        Db.ReadDwgFile(Chemin, Teigha.DatabaseServices.FileOpenMode.OpenForReadAndAllShare, False, "")
        Return Db
    End Function

End Module
