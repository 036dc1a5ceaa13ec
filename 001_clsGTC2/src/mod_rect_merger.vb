Imports System.Drawing

''' <summary>
''' Resolves horizontal overlap between two one-pixel-high rectangles by shortening one of them.
''' rect_merge_analyze classifies the pair. Each merge routine throws on a bad height or an
''' unclassified pair, returns unchanged when the two do not intersect, and otherwise trims the
''' rectangle it may change so the two no longer overlap. The r2-intact variant may split r1 around
''' r2 into r1 and r3. The r1-intact variant trims r2 and zeroes its width when r1 contains it.
''' </summary>
Friend Module mod_rect_merger


    ''' <summary>
    ''' r1 is changed in place and r3 is filled only for inner_merge; r1 [0,20) with r2 [5,10)
    ''' leaves r1 [0,5) and r3 [10,20).
    ''' </summary>
    Public Sub rect_merge_r2_intact(ByRef r1 As Rectangle, ByRef r2 As Rectangle, ByRef r3 As Rectangle)

        Dim en_merge_code = rect_merge_analyze(r1, r2)
        Select Case en_merge_code
            Case en_rect_merge.insufficient_height
                Throw New Exception("rect insufficient_height !")
            Case en_rect_merge.undefined
                Throw New Exception("rect undefined !")
            Case en_rect_merge.no_merge
                Exit Sub 'Merge is not needed, in this case r3 is not used
            Case en_rect_merge.left_merge
                '1:           [     ]
                '2:     [    ]            
                '3:           []   
                '  :     [ ]          
                r1.Width = (r1.X + r1.Width) - (r2.X + r2.Width)
                ' X moves only after the width was taken from the old X; r1 [10,20) and r2 [5,15)
                ' leave r1 at X 15, width 5.
                r1.X = r2.X + r2.Width
            Case en_rect_merge.right_merge
                '1:     [     ]          
                '2:           [    ]  
                '3:           []              
                '  :        [  ]   
                r1.Width = r2.X - r1.X
                '                     r1:     [      ]
                '                     r2:           []
                '                     r3:     []
                '                     result:         []
            Case en_rect_merge.inner_merge
                ' r3 takes the part of r1 right of r2; if r1 equals r2, both r3 and r1 end with
                ' width 0.
                r3.X = (r2.X + r2.Width)
                r3.Y = r1.Y
                r3.Width = (r1.X + r1.Width) - r3.X
                r3.Height = r1.Height
                r1.Width = (r2.X - r1.X)
        End Select

    End Sub

    ''' <summary>
    ''' Only r2 changes here, and r3 is left as passed.
    ''' </summary>
    Public Sub rect_merge_r1_intact(ByRef r1 As Rectangle, ByRef r2 As Rectangle, ByRef r3 As Rectangle)

        Dim en_merge_code = rect_merge_analyze(r1, r2)
        Select Case en_merge_code
            Case en_rect_merge.insufficient_height
                Throw New Exception("rect insufficient_height !")
            Case en_rect_merge.undefined
                Throw New Exception("rect undefined !")
            Case en_rect_merge.no_merge
                Exit Sub 'Merge is not needed, in this case r3 is not used
            Case en_rect_merge.left_merge
                '1:           [     ]
                '2:     [    ]            
                '3:           []   
                '  :     [ ]          
                r2.Width = r1.X - r2.X
            Case en_rect_merge.right_merge
                '1:     [     ]          
                '2:           [    ]  
                '3:           []              
                '  :        [  ]   
                r2.Width = (r2.X + r2.Width) - (r1.X + r1.Width)
                ' The width above reads the old r2.X, so it must be computed before X moves; r1
                ' [0,10) and r2 [5,15) leave r2 [10,15).
                r2.X = r1.X + r1.Width
                '                     r1:     [      ]
                '                     r2:           []
                '                     r3:     []
                '                     result:         []
            Case en_rect_merge.inner_merge
                ' A contained r2 is emptied by width 0 and keeps its X.
                r2.Width = 0
        End Select

    End Sub


    ''' <summary>
    ''' Returns the first matching case in order: bad height, no intersection, containment, then
    ''' side.
    ''' </summary>
    Public Function rect_merge_analyze(ByRef r1 As Rectangle, ByRef r2 As Rectangle) As en_rect_merge
        ' Comparisons bind left to right, so this reads (r1.Height = 1) = False; both rectangles
        ' must be exactly 1 high.
        If r1.Height = 1 = False Or r2.Height = 1 = False Then
            '             r1: [     ]
            'r2: [     ]
            '         [           ]
            Return en_rect_merge.insufficient_height
        End If


        ' IntersectsWith needs real overlap: edges that only touch, or rows at different Y, count
        ' as no merge.
        If Not r1.IntersectsWith(r2) Then
            '        [     ]
            'r2: [     ]
            '         [           ]
            Return en_rect_merge.no_merge
        End If
        ' Contains holds for identical rectangles too, so an exact copy is an inner merge.
        If r1.Contains(r2) Then
            '             r1: [     ]
            '                 [     ]
            '         [           ]
            Return en_rect_merge.inner_merge
        End If

        ' r1 starting at or right of r2's start means the overlap is on r1's left side.
        If r1.X >= r2.X Then
            '             r1: [     ]
            'r2: [     ]
            '         [           ]
            Return en_rect_merge.left_merge
        ElseIf r1.X < r2.X Then
            '        [     ]
            '             r2: [     ]
            '         [           ]
            Return en_rect_merge.right_merge
        End If
        Return en_rect_merge.undefined
    End Function

    ''' <summary>
    ''' Merge cases returned by rect_merge_analyze and handled by both merge routines.
    ''' </summary>
    Public Enum en_rect_merge
        undefined
        no_merge
        left_merge
        right_merge
        inner_merge
        insufficient_height
    End Enum


End Module
