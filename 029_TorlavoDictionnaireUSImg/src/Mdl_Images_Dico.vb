Option Explicit On
Option Infer Off
Imports System.Drawing

''' <summary>
''' Hands out stored dictionary images by numeric index. There are three ways to get Nothing back:
''' the access codes don't match, the index has no branch, or the resource read raises an error.
''' </summary>
Public Module Mdl_Images_Dico

    ' Code d'accès aux images
    Private _Code_images As String = "414s5df245ze7xt16z5s74edrsw5ex413s57f9xz54"
    ''' <summary>
    ''' This value must be passed to Image_DICO exactly as Code_images2. It is checked together with
    ''' _Code_images, and both must match on every call.
    ''' </summary>
    Private _Code_images2 As String = "az-exz-e'd-*y/z(f*/-cz9sxw+se'-z-*-'/'-e*-/fa"

    ' Retourne l'image à partir de son index
    Public Function Image_DICO(_Index_image As Integer,
                               Code_images As String,
                               Code_images2 As String) As Image
        ' Any run-time error in the body is skipped rather than raised. If reading a resource
        ' fails, the assignment does not happen, so the function value keeps its default of
        ' Nothing. Callers only ever see Nothing, never an exception, and cannot tell a failed
        ' read from an unknown index.
        On Error Resume Next

        ' Or is used rather than OrElse, so both comparisons are always evaluated. If either code
        ' differs, the method returns before any resource is touched. The comparison follows the
        ' project's Option Compare setting, which decides whether letter case matters.
        If Code_images <> _Code_images Or Code_images2 <> _Code_images2 Then Return Nothing

        ' The indexes are tested in ascending order from 384 to 789, and each value appears once,
        ' so the order does not change the result. If an index is added twice, only the first
        ' branch can ever be reached. Each branch's resource name must carry the same number as
        ' its test. For example, index 384 returns Dico_384.
        If _Index_image = 384 Then
            ' Assigning to the function name stores the return value but does not leave the
            ' function. Control then skips every later ElseIf, passes End If and End Function, and
            ' returns this image. Because 384 is the lowest index tested, any smaller Integer
            ' falls through every test and gets Nothing back. That includes 0 and negative values.
            Image_DICO = My.Resources.Dico_384
        Else If _Index_image = 395 Then
            ' Indexes 385 to 394 have no branch, so a call with 390 fails both the 384 test and
            ' this one and returns Nothing. From 395 up to 402, every index has a branch.
            Image_DICO = My.Resources.Dico_395
        Else If _Index_image = 396 Then
            ' The generated resource property is typed as a Bitmap, which widens to the declared
            ' Image return type without a cast. This assignment therefore compiles under any
            ' Option Strict setting.
            Image_DICO = My.Resources.Dico_396
        Else If _Index_image = 397 Then
            ' Each ElseIf compares the same parameter again, so a lookup costs more the later its
            ' branch comes. For example, 397 is found after four comparisons (384, 395, 396, 397),
            ' while 789 is found only after every earlier test has failed.
            Image_DICO = My.Resources.Dico_397
        Else If _Index_image = 398 Then
            Image_DICO = My.Resources.Dico_398
        Else If _Index_image = 399 Then
            ' Each resource name is a compile-time property of My.Resources, so a branch naming a
            ' resource that is missing from the project fails to build rather than failing at run
            ' time. Only the pairing of the index literal with that name goes unchecked.
            Image_DICO = My.Resources.Dico_399
        Else If _Index_image = 400 Then
            Image_DICO = My.Resources.Dico_400
        Else If _Index_image = 401 Then
            Image_DICO = My.Resources.Dico_401
        Else If _Index_image = 402 Then
            ' A caller stepping through 395 to 402 gets an image for each value, but the next
            ' value, 403, returns Nothing. Code that walks a range of indexes must therefore
            ' handle Nothing inside the range, not only at its ends.
            Image_DICO = My.Resources.Dico_402
        Else If _Index_image = 404 Then
            ' Index 403 has no branch, so a call with 403 returns Nothing even though 402 and 404
            ' both return images.
            Image_DICO = My.Resources.Dico_404
        Else If _Index_image = 405 Then
            ' From 404 up to 407, every index has a branch; 408 breaks the run.
            Image_DICO = My.Resources.Dico_405
        Else If _Index_image = 406 Then
            Image_DICO = My.Resources.Dico_406
        Else If _Index_image = 407 Then
            Image_DICO = My.Resources.Dico_407
        Else If _Index_image = 409 Then
            ' Index 408 has no branch and returns Nothing.
            Image_DICO = My.Resources.Dico_409
        Else If _Index_image = 410 Then
            ' Indexes 409, 410 and 411 form a short run before the gap from 412 to 419 noted at
            ' the branch for 420.
            Image_DICO = My.Resources.Dico_410
        Else If _Index_image = 411 Then
            Image_DICO = My.Resources.Dico_411
        Else If _Index_image = 420 Then
            ' Indexes 412 to 419 have no branch. For example, a call with 415 returns Nothing.
            Image_DICO = My.Resources.Dico_420
        Else If _Index_image = 421 Then
            ' From 420 up to 423, every index has a branch, and the run ends at 424.
            Image_DICO = My.Resources.Dico_421
        Else If _Index_image = 422 Then
            Image_DICO = My.Resources.Dico_422
        Else If _Index_image = 423 Then
            Image_DICO = My.Resources.Dico_423
        Else If _Index_image = 429 Then
            ' Indexes 424 to 428 and 430 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_429
        Else If _Index_image = 431 Then
            ' Between 429 and 433 only 430 is missing, so 431, 432 and 433 each return an image.
            Image_DICO = My.Resources.Dico_431
        Else If _Index_image = 432 Then
            Image_DICO = My.Resources.Dico_432
        Else If _Index_image = 433 Then
            Image_DICO = My.Resources.Dico_433
        Else If _Index_image = 435 Then
            ' Index 434 has no branch and returns Nothing, so the run that ended at 433 resumes
            ' here for a single value.
            Image_DICO = My.Resources.Dico_435
        Else If _Index_image = 437 Then
            ' Index 436 has no branch. Around here the gaps are single values, with 440 and 442
            ' also missing before the next longer run.
            Image_DICO = My.Resources.Dico_437
        Else If _Index_image = 438 Then
            Image_DICO = My.Resources.Dico_438
        Else If _Index_image = 439 Then
            Image_DICO = My.Resources.Dico_439
        Else If _Index_image = 441 Then
            ' Index 440 has no branch and returns Nothing, while 441 and 439 on either side both
            ' return images.
            Image_DICO = My.Resources.Dico_441
        Else If _Index_image = 443 Then
            ' Index 442 has no branch. From 443 up to 448, every index has a branch.
            Image_DICO = My.Resources.Dico_443
        Else If _Index_image = 444 Then
            Image_DICO = My.Resources.Dico_444
        Else If _Index_image = 445 Then
            Image_DICO = My.Resources.Dico_445
        Else If _Index_image = 446 Then
            Image_DICO = My.Resources.Dico_446
        Else If _Index_image = 447 Then
            Image_DICO = My.Resources.Dico_447
        Else If _Index_image = 448 Then
            Image_DICO = My.Resources.Dico_448
        Else If _Index_image = 450 Then
            ' Index 449 has no branch and returns Nothing. From 450 up to 456, every index has a
            ' branch, and 457 starts the next gap.
            Image_DICO = My.Resources.Dico_450
        Else If _Index_image = 451 Then
            Image_DICO = My.Resources.Dico_451
        Else If _Index_image = 452 Then
            Image_DICO = My.Resources.Dico_452
        Else If _Index_image = 453 Then
            Image_DICO = My.Resources.Dico_453
        Else If _Index_image = 454 Then
            Image_DICO = My.Resources.Dico_454
        Else If _Index_image = 455 Then
            Image_DICO = My.Resources.Dico_455
        Else If _Index_image = 456 Then
            Image_DICO = My.Resources.Dico_456
        Else If _Index_image = 459 Then
            ' Indexes 457 and 458 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_459
        Else If _Index_image = 460 Then
            ' From 459 up to 463, every index has a branch.
            Image_DICO = My.Resources.Dico_460
        Else If _Index_image = 461 Then
            Image_DICO = My.Resources.Dico_461
        Else If _Index_image = 462 Then
            Image_DICO = My.Resources.Dico_462
        Else If _Index_image = 463 Then
            Image_DICO = My.Resources.Dico_463
        Else If _Index_image = 469 Then
            ' Indexes 464 to 468 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_469
        Else If _Index_image = 470 Then
            ' Indexes 469, 470 and 471 form a run between the gap from 464 to 468 and the one that
            ' follows 471.
            Image_DICO = My.Resources.Dico_470
        Else If _Index_image = 471 Then
            Image_DICO = My.Resources.Dico_471
        Else If _Index_image = 474 Then
            ' Indexes 472 and 473 have no branch and return Nothing. From 474 up to 482, every
            ' index has a branch.
            Image_DICO = My.Resources.Dico_474
        Else If _Index_image = 475 Then
            Image_DICO = My.Resources.Dico_475
        Else If _Index_image = 476 Then
            Image_DICO = My.Resources.Dico_476
        Else If _Index_image = 477 Then
            Image_DICO = My.Resources.Dico_477
        Else If _Index_image = 478 Then
            Image_DICO = My.Resources.Dico_478
        Else If _Index_image = 479 Then
            Image_DICO = My.Resources.Dico_479
        Else If _Index_image = 480 Then
            Image_DICO = My.Resources.Dico_480
        Else If _Index_image = 481 Then
            Image_DICO = My.Resources.Dico_481
        Else If _Index_image = 482 Then
            Image_DICO = My.Resources.Dico_482
        Else If _Index_image = 486 Then
            ' Indexes 483 to 485 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_486
        Else If _Index_image = 489 Then
            ' Indexes 487 and 488 have no branch, so between 483 and 488 only 486 returns an
            ' image.
            Image_DICO = My.Resources.Dico_489
        Else If _Index_image = 491 Then
            Image_DICO = My.Resources.Dico_491
        Else If _Index_image = 493 Then
            ' From 486 to 496, images alternate with gaps. A caller stepping by one through this
            ' range gets Nothing at 487, 488, 490, 492, 494 and 495, and an image at 486, 489,
            ' 491, 493 and 496.
            Image_DICO = My.Resources.Dico_493
        Else If _Index_image = 496 Then
            ' Indexes 494 and 495 have no branch. From 496 up to 499, every index has a branch.
            Image_DICO = My.Resources.Dico_496
        Else If _Index_image = 497 Then
            Image_DICO = My.Resources.Dico_497
        Else If _Index_image = 498 Then
            Image_DICO = My.Resources.Dico_498
        Else If _Index_image = 499 Then
            Image_DICO = My.Resources.Dico_499
        Else If _Index_image = 501 Then
            ' Index 500 has no branch and returns Nothing. From 501 up to 508, every index has a
            ' branch.
            Image_DICO = My.Resources.Dico_501
        Else If _Index_image = 502 Then
            Image_DICO = My.Resources.Dico_502
        Else If _Index_image = 503 Then
            Image_DICO = My.Resources.Dico_503
        Else If _Index_image = 504 Then
            Image_DICO = My.Resources.Dico_504
        Else If _Index_image = 505 Then
            Image_DICO = My.Resources.Dico_505
        Else If _Index_image = 506 Then
            Image_DICO = My.Resources.Dico_506
        Else If _Index_image = 507 Then
            Image_DICO = My.Resources.Dico_507
        Else If _Index_image = 508 Then
            Image_DICO = My.Resources.Dico_508
        Else If _Index_image = 510 Then
            ' Index 509 has no branch and returns Nothing. From 510 up to 536, every index has a
            ' branch.
            Image_DICO = My.Resources.Dico_510
        Else If _Index_image = 511 Then
            Image_DICO = My.Resources.Dico_511
        Else If _Index_image = 512 Then
            Image_DICO = My.Resources.Dico_512
        Else If _Index_image = 513 Then
            Image_DICO = My.Resources.Dico_513
        Else If _Index_image = 514 Then
            Image_DICO = My.Resources.Dico_514
        Else If _Index_image = 515 Then
            Image_DICO = My.Resources.Dico_515
        Else If _Index_image = 516 Then
            Image_DICO = My.Resources.Dico_516
        Else If _Index_image = 517 Then
            Image_DICO = My.Resources.Dico_517
        Else If _Index_image = 518 Then
            Image_DICO = My.Resources.Dico_518
        Else If _Index_image = 519 Then
            Image_DICO = My.Resources.Dico_519
        Else If _Index_image = 520 Then
            Image_DICO = My.Resources.Dico_520
        Else If _Index_image = 521 Then
            Image_DICO = My.Resources.Dico_521
        Else If _Index_image = 522 Then
            Image_DICO = My.Resources.Dico_522
        Else If _Index_image = 523 Then
            Image_DICO = My.Resources.Dico_523
        Else If _Index_image = 524 Then
            Image_DICO = My.Resources.Dico_524
        Else If _Index_image = 525 Then
            ' If the literal in a test and the number in its resource name are changed separately,
            ' the mismatch is silent. The code still builds and returns an image, but it is the
            ' one named here, returned for whatever index the test now holds.
            Image_DICO = My.Resources.Dico_525
        Else If _Index_image = 526 Then
            Image_DICO = My.Resources.Dico_526
        Else If _Index_image = 527 Then
            Image_DICO = My.Resources.Dico_527
        Else If _Index_image = 528 Then
            Image_DICO = My.Resources.Dico_528
        Else If _Index_image = 529 Then
            Image_DICO = My.Resources.Dico_529
        Else If _Index_image = 530 Then
            Image_DICO = My.Resources.Dico_530
        Else If _Index_image = 531 Then
            Image_DICO = My.Resources.Dico_531
        Else If _Index_image = 532 Then
            Image_DICO = My.Resources.Dico_532
        Else If _Index_image = 533 Then
            Image_DICO = My.Resources.Dico_533
        Else If _Index_image = 534 Then
            Image_DICO = My.Resources.Dico_534
        Else If _Index_image = 535 Then
            Image_DICO = My.Resources.Dico_535
        Else If _Index_image = 536 Then
            ' This branch ends the run that began at 510; the next test skips to 538.
            Image_DICO = My.Resources.Dico_536
        Else If _Index_image = 538 Then
            ' Index 537 has no branch. From 538 up to 570, every index has a branch.
            Image_DICO = My.Resources.Dico_538
        Else If _Index_image = 539 Then
            Image_DICO = My.Resources.Dico_539
        Else If _Index_image = 540 Then
            Image_DICO = My.Resources.Dico_540
        Else If _Index_image = 541 Then
            Image_DICO = My.Resources.Dico_541
        Else If _Index_image = 542 Then
            Image_DICO = My.Resources.Dico_542
        Else If _Index_image = 543 Then
            Image_DICO = My.Resources.Dico_543
        Else If _Index_image = 544 Then
            Image_DICO = My.Resources.Dico_544
        Else If _Index_image = 545 Then
            Image_DICO = My.Resources.Dico_545
        Else If _Index_image = 546 Then
            Image_DICO = My.Resources.Dico_546
        Else If _Index_image = 547 Then
            Image_DICO = My.Resources.Dico_547
        Else If _Index_image = 548 Then
            Image_DICO = My.Resources.Dico_548
        Else If _Index_image = 549 Then
            Image_DICO = My.Resources.Dico_549
        Else If _Index_image = 550 Then
            Image_DICO = My.Resources.Dico_550
        Else If _Index_image = 551 Then
            Image_DICO = My.Resources.Dico_551
        Else If _Index_image = 552 Then
            Image_DICO = My.Resources.Dico_552
        Else If _Index_image = 553 Then
            Image_DICO = My.Resources.Dico_553
        Else If _Index_image = 554 Then
            Image_DICO = My.Resources.Dico_554
        Else If _Index_image = 555 Then
            Image_DICO = My.Resources.Dico_555
        Else If _Index_image = 556 Then
            Image_DICO = My.Resources.Dico_556
        Else If _Index_image = 557 Then
            Image_DICO = My.Resources.Dico_557
        Else If _Index_image = 558 Then
            Image_DICO = My.Resources.Dico_558
        Else If _Index_image = 559 Then
            Image_DICO = My.Resources.Dico_559
        Else If _Index_image = 560 Then
            Image_DICO = My.Resources.Dico_560
        Else If _Index_image = 561 Then
            Image_DICO = My.Resources.Dico_561
        Else If _Index_image = 562 Then
            Image_DICO = My.Resources.Dico_562
        Else If _Index_image = 563 Then
            Image_DICO = My.Resources.Dico_563
        Else If _Index_image = 564 Then
            Image_DICO = My.Resources.Dico_564
        Else If _Index_image = 565 Then
            Image_DICO = My.Resources.Dico_565
        Else If _Index_image = 566 Then
            Image_DICO = My.Resources.Dico_566
        Else If _Index_image = 567 Then
            Image_DICO = My.Resources.Dico_567
        Else If _Index_image = 568 Then
            Image_DICO = My.Resources.Dico_568
        Else If _Index_image = 569 Then
            Image_DICO = My.Resources.Dico_569
        Else If _Index_image = 570 Then
            ' This branch ends the run that began at 538, and the gap from 571 to 572 follows.
            Image_DICO = My.Resources.Dico_570
        Else If _Index_image = 573 Then
            ' Indexes 571, 572 and 574 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_573
        Else If _Index_image = 575 Then
            ' Index 574 has no branch, so between 571 and 574 only 573 returns an image; 575 and
            ' 576 follow it.
            Image_DICO = My.Resources.Dico_575
        Else If _Index_image = 576 Then
            Image_DICO = My.Resources.Dico_576
        Else If _Index_image = 578 Then
            ' Index 577 has no branch and returns Nothing. From 578 up to 591, every index has a
            ' branch.
            Image_DICO = My.Resources.Dico_578
        Else If _Index_image = 579 Then
            Image_DICO = My.Resources.Dico_579
        Else If _Index_image = 580 Then
            Image_DICO = My.Resources.Dico_580
        Else If _Index_image = 581 Then
            Image_DICO = My.Resources.Dico_581
        Else If _Index_image = 582 Then
            Image_DICO = My.Resources.Dico_582
        Else If _Index_image = 583 Then
            Image_DICO = My.Resources.Dico_583
        Else If _Index_image = 584 Then
            Image_DICO = My.Resources.Dico_584
        Else If _Index_image = 585 Then
            Image_DICO = My.Resources.Dico_585
        Else If _Index_image = 586 Then
            Image_DICO = My.Resources.Dico_586
        Else If _Index_image = 587 Then
            Image_DICO = My.Resources.Dico_587
        Else If _Index_image = 588 Then
            Image_DICO = My.Resources.Dico_588
        Else If _Index_image = 589 Then
            Image_DICO = My.Resources.Dico_589
        Else If _Index_image = 590 Then
            Image_DICO = My.Resources.Dico_590
        Else If _Index_image = 591 Then
            Image_DICO = My.Resources.Dico_591
        Else If _Index_image = 593 Then
            ' Indexes 592, 597, 599 and 605 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_593
        Else If _Index_image = 594 Then
            ' From 593 up to 596, every index has a branch. The gaps at 597, 599 and 605 that
            ' follow are each a single value.
            Image_DICO = My.Resources.Dico_594
        Else If _Index_image = 595 Then
            Image_DICO = My.Resources.Dico_595
        Else If _Index_image = 596 Then
            Image_DICO = My.Resources.Dico_596
        Else If _Index_image = 598 Then
            ' Index 598 sits between the single-value gaps at 597 and 599, so a call with 598
            ' returns an image while both its neighbours return Nothing.
            Image_DICO = My.Resources.Dico_598
        Else If _Index_image = 600 Then
            ' From 600 up to 604, every index has a branch.
            Image_DICO = My.Resources.Dico_600
        Else If _Index_image = 601 Then
            Image_DICO = My.Resources.Dico_601
        Else If _Index_image = 602 Then
            Image_DICO = My.Resources.Dico_602
        Else If _Index_image = 603 Then
            Image_DICO = My.Resources.Dico_603
        Else If _Index_image = 604 Then
            Image_DICO = My.Resources.Dico_604
        Else If _Index_image = 606 Then
            ' From 606 up to 609, every index has a branch. Index 609 is the last image before the
            ' gap that runs to 635.
            Image_DICO = My.Resources.Dico_606
        Else If _Index_image = 607 Then
            Image_DICO = My.Resources.Dico_607
        Else If _Index_image = 608 Then
            Image_DICO = My.Resources.Dico_608
        Else If _Index_image = 609 Then
            Image_DICO = My.Resources.Dico_609
        Else If _Index_image = 636 Then
            ' Indexes 610 to 635 have no branch. This is the widest gap in the list: a call with
            ' 620, for example, returns Nothing.
            Image_DICO = My.Resources.Dico_636
        Else If _Index_image = 645 Then
            ' Indexes 637 to 644 and 646 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_645
        Else If _Index_image = 647 Then
            ' From 647 up to 651, every index has a branch, after 636 and 645 each stand alone.
            Image_DICO = My.Resources.Dico_647
        Else If _Index_image = 648 Then
            Image_DICO = My.Resources.Dico_648
        Else If _Index_image = 649 Then
            Image_DICO = My.Resources.Dico_649
        Else If _Index_image = 650 Then
            Image_DICO = My.Resources.Dico_650
        Else If _Index_image = 651 Then
            Image_DICO = My.Resources.Dico_651
        Else If _Index_image = 659 Then
            ' Indexes 652 to 658 and 660 to 666 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_659
        Else If _Index_image = 667 Then
            ' From 667 up to 672, every index has a branch. Index 659 stands alone between the two
            ' gaps noted at its own branch.
            Image_DICO = My.Resources.Dico_667
        Else If _Index_image = 668 Then
            Image_DICO = My.Resources.Dico_668
        Else If _Index_image = 669 Then
            Image_DICO = My.Resources.Dico_669
        Else If _Index_image = 670 Then
            Image_DICO = My.Resources.Dico_670
        Else If _Index_image = 671 Then
            Image_DICO = My.Resources.Dico_671
        Else If _Index_image = 672 Then
            Image_DICO = My.Resources.Dico_672
        Else If _Index_image = 674 Then
            ' Index 673 has no branch and returns Nothing. From 674 up to 677, every index has a
            ' branch.
            Image_DICO = My.Resources.Dico_674
        Else If _Index_image = 675 Then
            Image_DICO = My.Resources.Dico_675
        Else If _Index_image = 676 Then
            Image_DICO = My.Resources.Dico_676
        Else If _Index_image = 677 Then
            Image_DICO = My.Resources.Dico_677
        Else If _Index_image = 679 Then
            ' Indexes 678, 680 and 682 have no branch, so from 677 to 683 images and Nothing
            ' alternate on every step. For example, 679 returns an image and 680 returns Nothing.
            Image_DICO = My.Resources.Dico_679
        Else If _Index_image = 681 Then
            Image_DICO = My.Resources.Dico_681
        Else If _Index_image = 683 Then
            ' From 683 up to 686, every index has a branch.
            Image_DICO = My.Resources.Dico_683
        Else If _Index_image = 684 Then
            Image_DICO = My.Resources.Dico_684
        Else If _Index_image = 685 Then
            Image_DICO = My.Resources.Dico_685
        Else If _Index_image = 686 Then
            Image_DICO = My.Resources.Dico_686
        Else If _Index_image = 688 Then
            ' Index 687 has no branch. From 688 up to 696, every index has a branch.
            Image_DICO = My.Resources.Dico_688
        Else If _Index_image = 689 Then
            Image_DICO = My.Resources.Dico_689
        Else If _Index_image = 690 Then
            Image_DICO = My.Resources.Dico_690
        Else If _Index_image = 691 Then
            Image_DICO = My.Resources.Dico_691
        Else If _Index_image = 692 Then
            Image_DICO = My.Resources.Dico_692
        Else If _Index_image = 693 Then
            Image_DICO = My.Resources.Dico_693
        Else If _Index_image = 694 Then
            Image_DICO = My.Resources.Dico_694
        Else If _Index_image = 695 Then
            Image_DICO = My.Resources.Dico_695
        Else If _Index_image = 696 Then
            Image_DICO = My.Resources.Dico_696
        Else If _Index_image = 698 Then
            ' Index 698 stands between 697 and 699, neither of which has a branch, as noted at the
            ' branch for 700.
            Image_DICO = My.Resources.Dico_698
        Else If _Index_image = 700 Then
            ' Indexes 697, 699, 702, 703, 705, 707 and 708 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_700
        Else If _Index_image = 701 Then
            ' Indexes 700 and 701 form a pair. With 702, 703 and 705 missing, 704 and 706 are each
            ' single images, and a call with 705 between them returns Nothing.
            Image_DICO = My.Resources.Dico_701
        Else If _Index_image = 704 Then
            Image_DICO = My.Resources.Dico_704
        Else If _Index_image = 706 Then
            Image_DICO = My.Resources.Dico_706
        Else If _Index_image = 709 Then
            ' From 709 up to 712, every index has a branch.
            Image_DICO = My.Resources.Dico_709
        Else If _Index_image = 710 Then
            Image_DICO = My.Resources.Dico_710
        Else If _Index_image = 711 Then
            Image_DICO = My.Resources.Dico_711
        Else If _Index_image = 712 Then
            Image_DICO = My.Resources.Dico_712
        Else If _Index_image = 714 Then
            ' Index 713 has no branch. From 714 up to 717, every index has a branch.
            Image_DICO = My.Resources.Dico_714
        Else If _Index_image = 715 Then
            Image_DICO = My.Resources.Dico_715
        Else If _Index_image = 716 Then
            Image_DICO = My.Resources.Dico_716
        Else If _Index_image = 717 Then
            Image_DICO = My.Resources.Dico_717
        Else If _Index_image = 720 Then
            ' Indexes 713, 718 and 719 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_720
        Else If _Index_image = 721 Then
            ' From 720 up to 728, every index has a branch.
            Image_DICO = My.Resources.Dico_721
        Else If _Index_image = 722 Then
            Image_DICO = My.Resources.Dico_722
        Else If _Index_image = 723 Then
            Image_DICO = My.Resources.Dico_723
        Else If _Index_image = 724 Then
            Image_DICO = My.Resources.Dico_724
        Else If _Index_image = 725 Then
            Image_DICO = My.Resources.Dico_725
        Else If _Index_image = 726 Then
            Image_DICO = My.Resources.Dico_726
        Else If _Index_image = 727 Then
            Image_DICO = My.Resources.Dico_727
        Else If _Index_image = 728 Then
            Image_DICO = My.Resources.Dico_728
        Else If _Index_image = 730 Then
            ' Indexes 729 and 735 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_730
        Else If _Index_image = 731 Then
            ' From 730 up to 734, every index has a branch. Index 735 is the single gap before the
            ' next run.
            Image_DICO = My.Resources.Dico_731
        Else If _Index_image = 732 Then
            Image_DICO = My.Resources.Dico_732
        Else If _Index_image = 733 Then
            Image_DICO = My.Resources.Dico_733
        Else If _Index_image = 734 Then
            Image_DICO = My.Resources.Dico_734
        Else If _Index_image = 736 Then
            ' From 736 up to 752, every index has a branch, so a caller stepping through this
            ' range gets an image for each of its seventeen values.
            Image_DICO = My.Resources.Dico_736
        Else If _Index_image = 737 Then
            Image_DICO = My.Resources.Dico_737
        Else If _Index_image = 738 Then
            Image_DICO = My.Resources.Dico_738
        Else If _Index_image = 739 Then
            Image_DICO = My.Resources.Dico_739
        Else If _Index_image = 740 Then
            Image_DICO = My.Resources.Dico_740
        Else If _Index_image = 741 Then
            Image_DICO = My.Resources.Dico_741
        Else If _Index_image = 742 Then
            Image_DICO = My.Resources.Dico_742
        Else If _Index_image = 743 Then
            Image_DICO = My.Resources.Dico_743
        Else If _Index_image = 744 Then
            Image_DICO = My.Resources.Dico_744
        Else If _Index_image = 745 Then
            Image_DICO = My.Resources.Dico_745
        Else If _Index_image = 746 Then
            Image_DICO = My.Resources.Dico_746
        Else If _Index_image = 747 Then
            Image_DICO = My.Resources.Dico_747
        Else If _Index_image = 748 Then
            Image_DICO = My.Resources.Dico_748
        Else If _Index_image = 749 Then
            Image_DICO = My.Resources.Dico_749
        Else If _Index_image = 750 Then
            Image_DICO = My.Resources.Dico_750
        Else If _Index_image = 751 Then
            Image_DICO = My.Resources.Dico_751
        Else If _Index_image = 752 Then
            Image_DICO = My.Resources.Dico_752
        Else If _Index_image = 754 Then
            ' Index 753 has no branch and returns Nothing.
            Image_DICO = My.Resources.Dico_754
        Else If _Index_image = 755 Then
            ' From 754 up to 765, every index has a branch.
            Image_DICO = My.Resources.Dico_755
        Else If _Index_image = 756 Then
            Image_DICO = My.Resources.Dico_756
        Else If _Index_image = 757 Then
            Image_DICO = My.Resources.Dico_757
        Else If _Index_image = 758 Then
            Image_DICO = My.Resources.Dico_758
        Else If _Index_image = 759 Then
            Image_DICO = My.Resources.Dico_759
        Else If _Index_image = 760 Then
            Image_DICO = My.Resources.Dico_760
        Else If _Index_image = 761 Then
            Image_DICO = My.Resources.Dico_761
        Else If _Index_image = 762 Then
            Image_DICO = My.Resources.Dico_762
        Else If _Index_image = 763 Then
            Image_DICO = My.Resources.Dico_763
        Else If _Index_image = 764 Then
            Image_DICO = My.Resources.Dico_764
        Else If _Index_image = 765 Then
            Image_DICO = My.Resources.Dico_765
        Else If _Index_image = 768 Then
            ' Indexes 766, 767, 769, 771 and 782 have no branch and return Nothing.
            Image_DICO = My.Resources.Dico_768
        Else If _Index_image = 770 Then
            ' Index 770 sits between 769 and 771, neither of which has a branch. From 772 up to
            ' 781, every index has a branch.
            Image_DICO = My.Resources.Dico_770
        Else If _Index_image = 772 Then
            Image_DICO = My.Resources.Dico_772
        Else If _Index_image = 773 Then
            Image_DICO = My.Resources.Dico_773
        Else If _Index_image = 774 Then
            Image_DICO = My.Resources.Dico_774
        Else If _Index_image = 775 Then
            Image_DICO = My.Resources.Dico_775
        Else If _Index_image = 776 Then
            Image_DICO = My.Resources.Dico_776
        Else If _Index_image = 777 Then
            Image_DICO = My.Resources.Dico_777
        Else If _Index_image = 778 Then
            Image_DICO = My.Resources.Dico_778
        Else If _Index_image = 779 Then
            Image_DICO = My.Resources.Dico_779
        Else If _Index_image = 780 Then
            Image_DICO = My.Resources.Dico_780
        Else If _Index_image = 781 Then
            Image_DICO = My.Resources.Dico_781
        Else If _Index_image = 783 Then
            ' Index 782 has no branch. From 783 up to 789, every index has a branch, so the list
            ' ends on an unbroken run.
            Image_DICO = My.Resources.Dico_783
        Else If _Index_image = 784 Then
            Image_DICO = My.Resources.Dico_784
        Else If _Index_image = 785 Then
            Image_DICO = My.Resources.Dico_785
        Else If _Index_image = 786 Then
            Image_DICO = My.Resources.Dico_786
        Else If _Index_image = 787 Then
            Image_DICO = My.Resources.Dico_787
        Else If _Index_image = 788 Then
            ' A call with 789 reaches the final test only after every earlier condition has been
            ' evaluated and failed. An index above 789 evaluates all of them as well, then returns
            ' Nothing because no Else clause follows the last ElseIf.
            Image_DICO = My.Resources.Dico_788
        Else If _Index_image = 789 Then
            ' This is the last branch, so any index above 789 returns Nothing. To add an image,
            ' add an ElseIf with its index and a resource whose name carries the same number.
            ' Keeping the ascending order makes duplicates easy to spot.
            Image_DICO = My.Resources.Dico_789
        End If
    End Function

End Module
