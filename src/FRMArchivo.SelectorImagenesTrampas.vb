' Fills the selector dialog's two thumbnail image lists with the built-in trap shapes, taking each
' bitmap from the project resources and storing it under a numeric key turned into a string.
' CargarSelectorImagenesTrampas fills ILMiniaturasTrampasIntegradas with every shape, both in its
' _S form and, where one exists, its _A form. CargarSelectorImagenesTrampasSolidas fills
' ILMiniaturasTrampasIntegradasSolidas with the line shapes and only the _S forms. A shape has the
' same key in both lists, so code that looks an image up by key gets the same picture from either
' list. Both methods wrap their additions in BeginUpdate and EndUpdate on DLGSelector.LVElementos.
Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends 78 images, keyed "1" to "79" with no key "9". Key order and insertion order differ,
    ''' so an image's index in the list is not its key; code that picks a thumbnail must do so by
    ''' key. Nothing empties the list first, so each call adds all 78 images again.
    ''' </summary>
    Friend Sub CargarSelectorImagenesTrampas()
        ' Stops the list view from redrawing until the matching EndUpdate at the end of the
        ' method, so it is not repainted while the thumbnails are added.
        DLGSelector.LVElementos.BeginUpdate()

        ' Each key is an Integer literal turned into a string, so the key here is "1". The
        ' trailing comments are ordering labels and are not the key: on the next lines, MINI_CRUZ
        ' has the label 3b but the key "12".
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(1.ToString, My.Resources.HORIZONTAL) '1
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(2.ToString, My.Resources.VERTICAL) '2
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(3.ToString, My.Resources.CRUZ) '3
        ' This key is out of order, so MINI_CRUZ gets index 3 while its key is "12". The other
        ' four keys from 1 to 13 that are added early (4, 5, 6, 13) take indices 4 to 7.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(12.ToString, My.Resources.MINI_CRUZ) '3b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(4.ToString, My.Resources.DIAGONAL_A) '4
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(5.ToString, My.Resources.DIAGONAL_B) '5
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(6.ToString, My.Resources.ASPA) '6
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(13.ToString, My.Resources.MINI_ASPA) '6b

        ' From here on, shapes come in pairs. The _S image is added first and the _A image second,
        ' with keys next to each other in most pairs (44/45, 72/73). The square (7/10) and circle
        ' (8/11) pairs do not follow this.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(44.ToString, My.Resources.TRIANGULO_03_S) '7
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(45.ToString, My.Resources.TRIANGULO_03_A) '7b

        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(7.ToString, My.Resources.CUADRADO_04_S) '8
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(10.ToString, My.Resources.CUADRADO_04_A) '8b

        ' Rectangles take keys 72 to 79, the highest in the list. They are placed before the
        ' polygons (keys 46 to 61), so their indices are 12 to 19, not the last positions.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(72.ToString, My.Resources.RECTANGULO_075_S) '9
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(73.ToString, My.Resources.RECTANGULO_075_A) '9b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(74.ToString, My.Resources.RECTANGULO_PHI_S) '10
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(75.ToString, My.Resources.RECTANGULO_PHI_A) '10b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(76.ToString, My.Resources.RECTANGULO_050_S) '11
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(77.ToString, My.Resources.RECTANGULO_050_A) '11b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(78.ToString, My.Resources.RECTANGULO_025_S) '12
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(79.ToString, My.Resources.RECTANGULO_025_A) '12b

        ' Polygons from 5 to 12 sides run in key order, 46 to 61, as eight _S/_A pairs at indices
        ' 20 to 35.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(46.ToString, My.Resources.PENTAGONO_05_S) '13
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(47.ToString, My.Resources.PENTAGONO_05_A) '13b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(48.ToString, My.Resources.HEXAGONO_06_S) '14
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(49.ToString, My.Resources.HEXAGONO_06_A) '14b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(50.ToString, My.Resources.HEPTAGONO_07_S) '15
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(51.ToString, My.Resources.HEPTAGONO_07_A) '15b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(52.ToString, My.Resources.OCTOGONO_08_S) '16
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(53.ToString, My.Resources.OCTOGONO_08_A) '16b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(54.ToString, My.Resources.ENEAGONO_09_S) '17
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(55.ToString, My.Resources.ENEAGONO_09_A) '17b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(56.ToString, My.Resources.DECAGONO_10_S) '18
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(57.ToString, My.Resources.DECAGONO_10_A) '18b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(58.ToString, My.Resources.UNDECAGONO_11_S) '19
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(59.ToString, My.Resources.UNDECAGONO_11_A) '19b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(60.ToString, My.Resources.DODECAGONO_12_S) '20
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(61.ToString, My.Resources.DODECAGONO_12_A) '20b

        ' The circle pair is keyed "8" and "11". This is the only shape from this method that has
        ' no entry in the solid list, so a lookup of key "8" there finds no image.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(8.ToString, My.Resources.CIRCULO_S) '21
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(11.ToString, My.Resources.CIRCULO_A) '21b

        ' Example of index and key differing: CORAZON_S is added as the 39th image, so its index
        ' is 38 here, but its key is "14" in both lists.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(14.ToString, My.Resources.CORAZON_S) '22
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(15.ToString, My.Resources.CORAZON_A) '22b

        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(34.ToString, My.Resources.CARDIOIDE_S) '23
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(35.ToString, My.Resources.CARDIOIDE_A) '23b

        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(16.ToString, My.Resources.ESTRELLA_02_S) '24
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(17.ToString, My.Resources.ESTRELLA_02_A) '24b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(18.ToString, My.Resources.ESTRELLA_03_S) '25
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(19.ToString, My.Resources.ESTRELLA_03_A) '25b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(20.ToString, My.Resources.ESTRELLA_04_S) '26
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(21.ToString, My.Resources.ESTRELLA_04_A) '26b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(22.ToString, My.Resources.ESTRELLA_05_S) '27
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(23.ToString, My.Resources.ESTRELLA_05_A) '27b

        ' The Slim and Thick five-point stars have keys 26/27 and 24/25. In this list they come
        ' after the plain five-point star (22/23), so again insertion order does not follow the
        ' key values.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(26.ToString, My.Resources.ESTRELLA_05_S_Slim) '27c
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(27.ToString, My.Resources.ESTRELLA_05_A_Slim) '27d

        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(24.ToString, My.Resources.ESTRELLA_05_S_Thick) '27e
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(25.ToString, My.Resources.ESTRELLA_05_A_Thick) '27f

        ' The six- to twelve-point stars skip keys 34 and 35, which belong to the cardioid pair
        ' added above.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(28.ToString, My.Resources.ESTRELLA_06_S) '28
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(29.ToString, My.Resources.ESTRELLA_06_A) '28b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(30.ToString, My.Resources.ESTRELLA_07_S) '29
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(31.ToString, My.Resources.ESTRELLA_07_A) '29b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(32.ToString, My.Resources.ESTRELLA_08_S) '30
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(33.ToString, My.Resources.ESTRELLA_08_A) '30b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(36.ToString, My.Resources.ESTRELLA_09_S) '31
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(37.ToString, My.Resources.ESTRELLA_09_A) '31b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(38.ToString, My.Resources.ESTRELLA_10_S) '32
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(39.ToString, My.Resources.ESTRELLA_10_A) '32b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(40.ToString, My.Resources.ESTRELLA_11_S) '33
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(41.ToString, My.Resources.ESTRELLA_11_A) '33b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(42.ToString, My.Resources.ESTRELLA_12_S) '34
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(43.ToString, My.Resources.ESTRELLA_12_A) '34b

        ' Capsules close the list with keys 62 to 71, _S then _A for each variant, at indices 68
        ' to 77.
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(62.ToString, My.Resources.CAPSULA_100_S) '35
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(63.ToString, My.Resources.CAPSULA_100_A) '35b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(64.ToString, My.Resources.CAPSULA_075_S) '36
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(65.ToString, My.Resources.CAPSULA_075_A) '36b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(66.ToString, My.Resources.CAPSULA_050_S) '37
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(67.ToString, My.Resources.CAPSULA_050_A) '37b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(68.ToString, My.Resources.CAPSULA_025_S) '38
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(69.ToString, My.Resources.CAPSULA_025_A) '38b
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(70.ToString, My.Resources.CAPSULA_000_S) '39
        DLGSelector.ILMiniaturasTrampasIntegradas.Images.Add(71.ToString, My.Resources.CAPSULA_000_A) '39b

        ' Lets the list view redraw again, undoing the BeginUpdate at the top of the method.
        DLGSelector.LVElementos.EndUpdate()
    End Sub

    ''' <summary>
    ''' Appends 42 images: the eight line shapes plus only the _S image of each filled shape. Each
    ''' key is the same as that image's key in CargarSelectorImagenesTrampas, but the indices differ
    ''' because the _A images are missing; for example, CORAZON_S has index 22 here and 38 in the
    ''' other list. As with the other method, a second call adds every image again.
    ''' </summary>
    Friend Sub CargarSelectorImagenesTrampasSolidas()
        ' Same redraw suspension as in CargarSelectorImagenesTrampas, ended by EndUpdate below.
        DLGSelector.LVElementos.BeginUpdate()

        ' The first eight entries match the other list exactly, with the same keys and the same
        ' indices 0 to 7. From the triangle onward the indices drift apart.
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(1.ToString, My.Resources.HORIZONTAL) '1
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(2.ToString, My.Resources.VERTICAL) '2
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(3.ToString, My.Resources.CRUZ) '3
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(12.ToString, My.Resources.MINI_CRUZ) '3b
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(4.ToString, My.Resources.DIAGONAL_A) '4
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(5.ToString, My.Resources.DIAGONAL_B) '5
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(6.ToString, My.Resources.ASPA) '6
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(13.ToString, My.Resources.MINI_ASPA) '6b

        ' Only the _S form is added, with key "44" as in the other list. Key "45" (TRIANGULO_03_A)
        ' has no entry here.
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(44.ToString, My.Resources.TRIANGULO_03_S) '7
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(7.ToString, My.Resources.CUADRADO_04_S) '8

        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(72.ToString, My.Resources.RECTANGULO_075_S) '9
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(74.ToString, My.Resources.RECTANGULO_PHI_S) '10
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(76.ToString, My.Resources.RECTANGULO_050_S) '11
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(78.ToString, My.Resources.RECTANGULO_025_S) '12

        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(46.ToString, My.Resources.PENTAGONO_05_S) '13
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(48.ToString, My.Resources.HEXAGONO_06_S) '14
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(50.ToString, My.Resources.HEPTAGONO_07_S) '15
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(52.ToString, My.Resources.OCTOGONO_08_S) '16
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(54.ToString, My.Resources.ENEAGONO_09_S) '17
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(56.ToString, My.Resources.DECAGONO_10_S) '18
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(58.ToString, My.Resources.UNDECAGONO_11_S) '19
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(60.ToString, My.Resources.DODECAGONO_12_S) '20

        ' The trailing labels are renumbered here (21 for the heart, 22 in the other list), but
        ' the keys stay the same, so lookups must use the key rather than the label.
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(14.ToString, My.Resources.CORAZON_S) '21
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(34.ToString, My.Resources.CARDIOIDE_S) '22

        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(16.ToString, My.Resources.ESTRELLA_02_S) '23
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(18.ToString, My.Resources.ESTRELLA_03_S) '24
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(20.ToString, My.Resources.ESTRELLA_04_S) '25
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(22.ToString, My.Resources.ESTRELLA_05_S) '26

        ' The Slim and Thick stars keep keys "26" and "24". Their _A keys, 27 and 25, are not
        ' added.
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(26.ToString, My.Resources.ESTRELLA_05_S_Slim) '26c

        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(24.ToString, My.Resources.ESTRELLA_05_S_Thick) '26d

        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(28.ToString, My.Resources.ESTRELLA_06_S) '27
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(30.ToString, My.Resources.ESTRELLA_07_S) '28
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(32.ToString, My.Resources.ESTRELLA_08_S) '29
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(36.ToString, My.Resources.ESTRELLA_09_S) '30
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(38.ToString, My.Resources.ESTRELLA_10_S) '31
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(40.ToString, My.Resources.ESTRELLA_11_S) '32
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(42.ToString, My.Resources.ESTRELLA_12_S) '33

        ' The last five entries are the _S capsules, keys 62 to 70 in steps of two, at indices 37
        ' to 41, which makes 42 images in all.
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(62.ToString, My.Resources.CAPSULA_100_S) '34
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(64.ToString, My.Resources.CAPSULA_075_S) '36
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(66.ToString, My.Resources.CAPSULA_050_S) '37
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(68.ToString, My.Resources.CAPSULA_025_S) '38
        DLGSelector.ILMiniaturasTrampasIntegradasSolidas.Images.Add(70.ToString, My.Resources.CAPSULA_000_S) '39

        ' Ends the redraw suspension started at the top of this method.
        DLGSelector.LVElementos.EndUpdate()
    End Sub

End Class
