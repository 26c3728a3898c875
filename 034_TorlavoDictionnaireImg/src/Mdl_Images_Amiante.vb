''' <summary>
''' Maps a numeric index to one of the Amiante_NF images embedded in the project resources, but only
''' after the caller passes two strings identical to the module's own two private strings. Its
''' single function checks both strings first. It then walks an ElseIf chain that compares the index
''' against a fixed, non-contiguous set of values: 127, and 271 through 393 with gaps. A string
''' mismatch, an index outside that set, or a runtime error inside the function all leave the result
''' as Nothing, so callers must test for Nothing before using the image. The module holds no state
''' besides the two strings, and calls need no particular order.
''' </summary>
Public Module Mdl_Images_Amiante
    ''' <summary>
    ''' This is the first of the two module-private strings, and a caller must reproduce it exactly
    ''' in Code_images. It is only read and never assigned, so it stays fixed for the module's
    ''' lifetime.
    ''' </summary>
    Dim _Code_images As String = "414s5df245ze7xt16z5s74edrsw5ex413s57f9xz54"
    ''' <summary>
    ''' Second required string, compared against Code_images2; both strings must match before any
    ''' image is returned.
    ''' </summary>
    Dim _Code_images2 As String = "az-exz-e'd-*y/z(f*/-cz9sxw+se'-z-*-'/'-e*-/fa"
    ''' <summary>
    ''' Returns the resource image whose name ends in the given index, or Nothing. Example: (127,
    ''' matching strings) yields Amiante_NF_127. (300, matching strings) yields Nothing because no
    ''' branch tests 300. (271, one wrong string) yields Nothing before the index is even looked at.
    ''' </summary>
    Public Function Image_Amiante_NF(_Index_image As Integer, Code_images As String, Code_images2 As String) As System.Drawing.Image
        ' Any exception raised while loading a resource is swallowed here and execution continues
        ' at the next statement. A failing resource load therefore reaches the caller as a Nothing
        ' result rather than as an error.
        On Error Resume Next

        ' Or evaluates both comparisons here. If either string differs from its module copy, the
        ' function leaves at once; no value has been assigned to the function name yet, so its
        ' Image result is Nothing.
        If Code_images <> _Code_images Or Code_images2 <> _Code_images2 Then
            Exit Function
        End If

        ' Index 127 stands alone, and the remaining branches cover 271 to 393 with gaps. Each
        ' branch assigns the function name, which becomes the return value at End Function. Every
        ' index appears in exactly one branch, so the order of the branches does not change the
        ' result.
        If _Index_image = 127 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_127
        ElseIf _Index_image = 271 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_271
        ElseIf _Index_image = 272 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_272
        ElseIf _Index_image = 273 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_273
        ElseIf _Index_image = 274 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_274
        ElseIf _Index_image = 275 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_275
        ElseIf _Index_image = 276 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_276
        ElseIf _Index_image = 277 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_277
        ElseIf _Index_image = 278 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_278
        ElseIf _Index_image = 279 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_279
        ElseIf _Index_image = 280 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_280
        ElseIf _Index_image = 281 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_281
        ElseIf _Index_image = 282 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_282
        ElseIf _Index_image = 283 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_283
        ElseIf _Index_image = 284 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_284
        ElseIf _Index_image = 285 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_285
        ElseIf _Index_image = 286 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_286
        ElseIf _Index_image = 287 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_287
        ElseIf _Index_image = 288 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_288
        ElseIf _Index_image = 289 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_289
        ElseIf _Index_image = 290 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_290
        ElseIf _Index_image = 291 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_291
        ElseIf _Index_image = 292 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_292
        ElseIf _Index_image = 293 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_293
        ElseIf _Index_image = 294 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_294
        ElseIf _Index_image = 295 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_295
        ElseIf _Index_image = 296 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_296
        ElseIf _Index_image = 297 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_297
        ElseIf _Index_image = 298 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_298
        ElseIf _Index_image = 299 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_299
        ElseIf _Index_image = 301 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_301
        ElseIf _Index_image = 303 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_303
        ElseIf _Index_image = 304 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_304
        ElseIf _Index_image = 305 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_305
        ElseIf _Index_image = 306 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_306
        ElseIf _Index_image = 307 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_307
        ElseIf _Index_image = 309 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_309
        ElseIf _Index_image = 311 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_311
        ElseIf _Index_image = 312 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_312
        ElseIf _Index_image = 313 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_313
        ElseIf _Index_image = 315 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_315
        ElseIf _Index_image = 316 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_316
        ElseIf _Index_image = 318 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_318
        ElseIf _Index_image = 319 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_319
        ElseIf _Index_image = 320 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_320
        ElseIf _Index_image = 321 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_321
        ElseIf _Index_image = 322 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_322
        ElseIf _Index_image = 323 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_323
        ElseIf _Index_image = 324 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_324
        ElseIf _Index_image = 325 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_325
        ElseIf _Index_image = 327 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_327
        ElseIf _Index_image = 328 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_328
        ElseIf _Index_image = 329 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_329
        ElseIf _Index_image = 330 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_330
        ElseIf _Index_image = 337 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_337
        ElseIf _Index_image = 338 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_338
        ElseIf _Index_image = 339 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_339
        ElseIf _Index_image = 341 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_341
        ElseIf _Index_image = 342 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_342
        ElseIf _Index_image = 343 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_343
        ElseIf _Index_image = 344 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_344
        ElseIf _Index_image = 345 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_345
        ElseIf _Index_image = 346 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_346
        ElseIf _Index_image = 347 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_347
        ElseIf _Index_image = 348 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_348
        ElseIf _Index_image = 349 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_349
        ElseIf _Index_image = 350 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_350
        ElseIf _Index_image = 351 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_351
        ElseIf _Index_image = 352 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_352
        ElseIf _Index_image = 353 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_353
        ElseIf _Index_image = 354 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_354
        ElseIf _Index_image = 355 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_355
        ElseIf _Index_image = 356 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_356
        ElseIf _Index_image = 357 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_357
        ElseIf _Index_image = 358 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_358
        ElseIf _Index_image = 359 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_359
        ElseIf _Index_image = 360 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_360
        ElseIf _Index_image = 361 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_361
        ElseIf _Index_image = 362 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_362
        ElseIf _Index_image = 363 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_363
        ElseIf _Index_image = 364 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_364
        ElseIf _Index_image = 365 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_365
        ElseIf _Index_image = 366 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_366
        ElseIf _Index_image = 367 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_367
        ElseIf _Index_image = 369 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_369
        ElseIf _Index_image = 370 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_370
        ElseIf _Index_image = 371 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_371
        ElseIf _Index_image = 381 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_381
        ElseIf _Index_image = 384 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_384
        ElseIf _Index_image = 385 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_385
        ElseIf _Index_image = 386 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_386
        ElseIf _Index_image = 387 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_387
        ElseIf _Index_image = 388 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_388
        ElseIf _Index_image = 389 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_389
        ElseIf _Index_image = 391 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_391
        ElseIf _Index_image = 392 Then
            Image_Amiante_NF = My.Resources.Amiante_NF_392
        ElseIf _Index_image = 393 Then
            ' This is the last branch. Any index above 393, below 127, or between 128 and 270
            ' matches nothing, and the function returns Nothing. There is no Else branch, so an
            ' unmatched index raises no error that would signal the miss.
            Image_Amiante_NF = My.Resources.Amiante_NF_393

        End If

    End Function
End Module
