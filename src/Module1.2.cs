internal partial class Module1
{
    /// <summary>
    /// The native handle goes in the first slot of the Graphics wrapper. Every Graphics helper
    /// below reads it from there with *(int*)graphics.
    /// </summary>
    internal static unsafe void GraphicsSetNativeGraphics(Gdiplus.Graphics* graphicsObject, Gdiplus.GpGraphics* graphics)
    {
        *(Gdiplus.GpGraphics**)graphicsObject = graphics;
    }

    /// <summary>
    /// Only wnd reaches bek; lpCreateStruct is not read, and bek's value is returned as is.
    /// </summary>
    internal static unsafe int WndOnCreate(CWnd* wnd, tagCREATESTRUCTW* lpCreateStruct)
    {
        int result = bek(wnd);
        return result;
    }

    internal static unsafe void WndOnSize(CWnd* wnd, uint nType, int cx, int cy)
    {
        bek(wnd);
    }

    internal static unsafe void WndOnMove(CWnd* wnd, int x, int y)
    {
        bek(wnd);
    }

    internal static unsafe int WndKillTimer(CWnd* wnd, uint nIDEvent)
    {
        // The window handle is read from byte offset 32 of the CWnd, as in WndGetDC,
        // WndMapWindowPoints and WndScreenToClient. KillTimer's result is returned unchanged.
        int result = KillTimer(*(HWND__**)((nint)wnd + 32), nIDEvent);
        return result;
    }

    internal static unsafe void SetRenderListener(CTranslucentWnd* wnd, IRenderListener* pRenderListener)
    {
        *(IRenderListener**)((nint)wnd + 132) = pRenderListener;
    }

    internal static unsafe void BitmapDestroy(Gdiplus.Bitmap* bitmap)
    {
        akm((Gdiplus.Image*)bitmap);
    }

    /// <summary>
    /// Binary search for the element of an ascending float array nearest to val, over the inclusive
    /// index range start..stop. *best_val must be -1 before the first call, because -1 marks that
    /// nothing has been found yet; a distance from abs is never negative, so -1 never matches a
    /// real result. Example: arr = {0, 10, 20, 30}, range 0..3, val 22. Index 1 gives distance 12.
    /// The range then narrows to 1..3, where index 2 gives distance 2. Next is 2..3, where mid
    /// equals start, so both ends are checked (2 and 8), and best_id stays 2.
    /// </summary>
    internal static unsafe void FindClosest(float* arr, int start, int stop, float val, float* best_val, int* best_id)
    {
        // Adding half the span to start keeps the sum from overflowing int. For start 2 and stop 3
        // this gives 2, which is why the two-element branch below exists.
        int mid = start + (stop - start >> 1);
        float stopDiff, startDiff;
        float midDiff = abs((float)((double)val - (double)(*(float*)((nint)arr + mid * 4))));
        // Only a strictly smaller distance replaces the best, so on a tie the index found first is
        // kept.
        if ((double)midDiff < (double)(*best_val) || *best_val == -1d)
        {
            *best_val = midDiff;
            *best_id = mid;
        }
        if (start == stop)
        {
            return;
        }
        else if (mid == start || mid == stop)
        {
            // With two adjacent indices the midpoint equals start, so recursing would repeat the
            // same range forever; both ends are compared directly instead.
            startDiff = abs((float)((double)val - (double)(*(float*)((nint)arr + start * 4))));
            if ((double)startDiff < (double)(*best_val) || *best_val == -1d)
            {
                *best_val = startDiff;
                *best_id = start;
            }
            stopDiff = abs((float)((double)val - (double)(*(float*)((nint)arr + stop * 4))));
            if ((double)stopDiff < (double)(*best_val) || *best_val == -1d)
            {
                *best_val = stopDiff;
                *best_id = stop;
            }
        }
        else if ((double)val > (double)(*(float*)((nint)arr + mid * 4)))
        {
            // mid stays in the narrowed range because it may still be the nearest element.
            FindClosest(arr, mid, stop, val, best_val, best_id);
        }
        else if ((double)val < (double)(*(float*)((nint)arr + mid * 4)))
        {
            // Reached only when val is below arr[mid]. If val equals arr[mid], neither branch
            // runs, since distance 0 was already stored for mid.
            FindClosest(arr, start, mid, val, best_val, best_id);
        }
    }

    internal static unsafe CRuntimeClass* EditGetThisClass()
    {
        CRuntimeClass* runtimeClass = alu();
        return runtimeClass;
    }

    internal static unsafe void CaretToggle(HWND__* hwnd, uint __unnamed001, uint __unnamed002, uint __unnamed003)
    {
        // Shaped as a timer callback. The edit object is looked up from hwnd through bds, and the
        // other three arguments are ignored.
        CTranslucentEdit* edit = (CTranslucentEdit*)bds(hwnd);
        EditToggleCaret(edit);
    }

    internal static unsafe void* PenDelete(Gdiplus.Pen* pen, uint flags)
    {
        // The native pen is destroyed first. The memory is released through alg only when bit 0 of
        // flags is set, so one routine covers storage the caller keeps and storage to be freed.
        // The pointer is returned either way.
        PenDestructor(pen);
        if ((flags & 1u) != 0u)
        {
            alg((void*)pen);
        }
        void* result = (void*)pen;
        return result;
    }

    internal static unsafe void* StringFormatDelete(Gdiplus.StringFormat* format, uint flags)
    {
        // Same pattern as PenDelete: alr runs on the object, and alg frees it only when bit 0 of
        // flags is set.
        alr(format);
        if ((flags & 1u) != 0u)
        {
            alg((void*)format);
        }
        void* result = (void*)format;
        return result;
    }

    internal static unsafe void EditToggleCaret(CTranslucentEdit* edit)
    {
        int caretVisible;
        // Offset 176 is the caret-visible flag read by EditRender. Zero becomes 1 and any nonzero
        // value becomes 0; then auv is called on the window.
        if (*(int*)((nint)edit + 176) == 0)
        {
            caretVisible = 1;
        }
        else
        {
            caretVisible = 0;
        }
        *(int*)((nint)edit + 176) = caretVisible;
        auv((CTranslucentWnd*)edit);
    }

    internal static unsafe AFX_MSGMAP* EditGetMessageMap(CTranslucentEdit* edit)
    {
        AFX_MSGMAP* messageMap = aqc();
        return messageMap;
    }

    internal static unsafe void EditRender(CTranslucentEdit* edit, Gdiplus.Graphics* g)
    {
        // Offset 164 holds an image pointer. Zero means no background image; otherwise the image
        // is drawn into the integer rectangle at offset 652.
        if (*(int*)((nint)edit + 164) != 0)
        {
            GraphicsDrawImage(g, *(Gdiplus.Image**)((nint)edit + 164), (Gdiplus.Rect*)((nint)edit + 652));
        }
        // All drawing up to GraphicsResetClip is limited to the float rectangle at offset 620.
        // EditScrollToCaret treats the same rectangle as the visible area, with x at 620 and width
        // at 628.
        GraphicsSetClip(g, (Gdiplus.RectF*)((nint)edit + 620), Gdiplus.CombineMode.CombineModeReplace);
        // Offsets 200 and 204 are the two selection ends, in either order. Equal values mean no
        // selection, so no highlight is drawn.
        if (*(int*)((nint)edit + 200) != *(int*)((nint)edit + 204))
        {
            int low;
            // The ends are compared as unsigned, as in EditGetSelection. For ends 5 and 2 the low
            // end is 2 and the high end is 5.
            if ((uint)(*(int*)((nint)edit + 200)) < (uint)(*(int*)((nint)edit + 204)))
            {
                low = *(int*)((nint)edit + 200);
            }
            else
            {
                low = *(int*)((nint)edit + 204);
            }
            int selStart = low;
            int high;
            if ((uint)(*(int*)((nint)edit + 200)) > (uint)(*(int*)((nint)edit + 204)))
            {
                high = *(int*)((nint)edit + 200);
            }
            else
            {
                high = *(int*)((nint)edit + 204);
            }
            int selEnd = high;
            // The floats starting at offset 220 give one horizontal position per character index,
            // relative to the text origin at offset 636. The highlight starts at origin plus
            // pos[low] and has width pos[high] minus pos[low]. Its top and height come from
            // offsets 640 and 648 of the text rectangle.
            GraphicsFillRectangle(g, *(Gdiplus.Brush**)((nint)edit + 160), (float)((double)(*(float*)((nint)edit + 636)) + (double)(*(float*)((nint)edit + 220 + selStart * 4))), *(float*)((nint)edit + 640), (float)((double)(*(float*)((nint)edit + 220 + selEnd * 4)) - (double)(*(float*)((nint)edit + 220 + selStart * 4))), *(float*)((nint)edit + 648));
        }
        akb(g, bdx((ATL.bj*)((nint)edit + 144)), bem((ATL.bj*)((nint)edit + 144)), *(int*)((nint)edit + 148), (Gdiplus.RectF*)((nint)edit + 636), *(int*)((nint)edit + 168), *(int*)((nint)edit + 152));
        // The index at 180 is looked up in the position table only while the flag at 176 is set;
        // EditOnKillFocus clears the flag before setting the index to -1. The caret line sits at
        // origin plus pos[caret] and is inset 2 units from the top and bottom of the text
        // rectangle.
        if (*(int*)((nint)edit + 176) != 0)
        {
            GraphicsDrawLine(g, *(Gdiplus.Pen**)((nint)edit + 156), (float)((double)(*(float*)((nint)edit + 636)) + (double)(*(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4))), (float)(*(float*)((nint)edit + 640) + 2d), (float)((double)(*(float*)((nint)edit + 636)) + (double)(*(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4))), (float)((double)(*(float*)((nint)edit + 640)) + (double)(*(float*)((nint)edit + 648)) - 2d));
        }
        // Removes the clip so later drawing on the same Graphics is not confined to the edit's
        // rectangle.
        GraphicsResetClip(g);
        // The flag at 208 is a one-shot request: aqf runs once at the end of a render, and
        // clearing the flag makes the next render skip it.
        if (*(int*)((nint)edit + 208) != 0)
        {
            aqf(edit);
            *(int*)((nint)edit + 208) = 0;
        }
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool EditGetSelection(CTranslucentEdit* edit, int* start, int* stop)
    {
        uint high, low;
        bool hasSelection;
        // Returns false and leaves *start and *stop untouched when both ends are equal. Otherwise
        // it writes the lower end to *start and the higher to *stop. The comparison is unsigned,
        // so a negative end such as -1 ranks above every non-negative one.
        if (*(int*)((nint)edit + 200) == *(int*)((nint)edit + 204))
        {
            hasSelection = false;
        }
        else
        {
            if ((uint)(*(int*)((nint)edit + 200)) < (uint)(*(int*)((nint)edit + 204)))
            {
                low = (uint)(*(int*)((nint)edit + 200));
            }
            else
            {
                low = (uint)(*(int*)((nint)edit + 204));
            }
            *start = (int)low;
            if ((uint)(*(int*)((nint)edit + 200)) > (uint)(*(int*)((nint)edit + 204)))
            {
                high = (uint)(*(int*)((nint)edit + 200));
            }
            else
            {
                high = (uint)(*(int*)((nint)edit + 204));
            }
            *stop = (int)high;
            hasSelection = true;
        }
        return hasSelection;
    }

    /// <summary>
    /// Collapses the selection onto the caret index at 180. Offset 204 is written first and 200 is
    /// copied from it, so both ends match and EditGetSelection then reports no selection.
    /// </summary>
    internal static unsafe void EditClearSelection(CTranslucentEdit* edit)
    {
        *(int*)((nint)edit + 204) = *(int*)((nint)edit + 180);
        *(int*)((nint)edit + 200) = *(int*)((nint)edit + 204);
    }

    /// <summary>
    /// Forcing the flag to 1 makes EditRender draw the caret after a click, whatever the toggle
    /// state was.
    /// </summary>
    internal static unsafe void EditOnMouseClick(CTranslucentEdit* edit, uint nFlags, CPoint* point)
    {
        *(int*)((nint)edit + 176) = 1;
        auv((CTranslucentWnd*)edit);
    }

    internal static unsafe void EditOnKillFocus(CTranslucentEdit* edit, CWnd* pNewWnd)
    {
        *(int*)((nint)edit + 172) = 0;
        *(int*)((nint)edit + 176) = 0;
        // 666 is also the timer id StartPush kills.
        WndKillTimer((CWnd*)edit, 666u);
        auv((CTranslucentWnd*)edit);
        *(int*)((nint)edit + 180) = -1;
        // The base handler runs last, after the edit's own focus, caret and timer state has been
        // reset.
        WndOnKillFocus((CWnd*)edit, pNewWnd);
    }

    internal static unsafe void EditOnLButtonDblClk(CTranslucentEdit* edit, uint nFlags, CPoint point)
    {
        *(int*)((nint)edit + 200) = 0;
        int length = bem((ATL.bj*)((nint)edit + 140));
        *(int*)((nint)edit + 204) = length;
        *(int*)((nint)edit + 180) = length;
        auv((CTranslucentWnd*)edit);
        WndOnLButtonDblClk((CWnd*)edit, nFlags, point);
    }

    internal static unsafe uint EditOnGetDlgCode(CTranslucentEdit* edit)
    {
        // 129 is DLGC_WANTARROWS (0x01) plus DLGC_WANTCHARS (0x80), so dialog handling passes
        // arrow keys and character input to the control. TextBoxOnGetDlgCode returns the same
        // value.
        uint code = 129u;
        return code;
    }

    internal static unsafe void EditScrollToCaret(CTranslucentEdit* edit)
    {
        // Keeps the caret inside the rectangle at 620 by moving the text origin at 636. If the
        // caret's absolute x (pos[caret] plus origin) is past the right edge (x at 620 plus width
        // at 628), the origin is set so the caret lands exactly on that edge. Example: edge 10 +
        // 100 = 110, pos 150 and origin 10 give 160, so the origin becomes 110 - 150 = -40.
        if ((double)(*(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4)) + (double)(*(float*)((nint)edit + 636)) > (double)(*(float*)((nint)edit + 620)) + (double)(*(float*)((nint)edit + 628)))
        {
            *(float*)((nint)edit + 636) = (float)((double)(*(float*)((nint)edit + 620)) + (double)(*(float*)((nint)edit + 628)) - *(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4));
        }
        // This check uses the origin the first branch may have just changed. A caret left of the
        // rectangle's x is moved onto that x by setting origin = x - pos[caret].
        if ((double)(*(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4)) + (double)(*(float*)((nint)edit + 636)) < *(float*)((nint)edit + 620))
        {
            *(float*)((nint)edit + 636) = (float)((double)(*(float*)((nint)edit + 620)) - (double)(*(float*)((nint)edit + 220 + *(int*)((nint)edit + 180) * 4)));
        }
    }

    internal static unsafe void EditSetText(CTranslucentEdit* edit, ATL.bk* text)
    {
        // bel receives the string field at offset 140 and the new text. Then aqf runs, the same
        // call EditRender makes when the flag at 208 is set.
        bel((ATL.bk*)((nint)edit + 140), text);
        aqf(edit);
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool EditIsInputControl(CTranslucentEdit* edit)
    {
        bool result = true;
        return result;
    }

    internal static unsafe void WndOnChar(CWnd* wnd, uint nChar, uint nRepCnt, uint nFlags)
    {
        bek(wnd);
    }

    internal static unsafe void WndOnKeyDown(CWnd* wnd, uint nChar, uint nRepCnt, uint nFlags)
    {
        bek(wnd);
    }

    internal static unsafe void WndOnLButtonDblClk(CWnd* wnd, uint nFlags, CPoint point)
    {
        bek(wnd);
    }

    internal static unsafe void WndOnKillFocus(CWnd* wnd, CWnd* pNewWnd)
    {
        bek(wnd);
    }

    internal static unsafe Gdiplus.Status RegionSetStatus(Gdiplus.Region* region, Gdiplus.Status status)
    {
        Gdiplus.Status result;
        // Only a failing status is written to offset 4; Ok leaves the field alone. The field
        // therefore keeps the last error, not the last result. The status is returned either way.
        if (status != Gdiplus.Status.Ok)
        {
            *(int*)((nint)region + 4) = (int)status;
            result = status;
        }
        else
        {
            result = status;
        }
        return result;
    }

    internal static unsafe Gdiplus.Status RegionGetBounds(Gdiplus.Region* region, Gdiplus.RectF* rect, Gdiplus.Graphics* g)
    {
        // Both native handles are read from offset 0 of their wrappers. The result passes through
        // RegionSetStatus so a failure is remembered on the region.
        Gdiplus.Status result = RegionSetStatus(region, GdipGetRegionBounds(*(int*)region, *(int*)g, rect));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsMeasureCharacterRanges(Gdiplus.Graphics* graphics, char* @string, int length, Gdiplus.Font* font, Gdiplus.RectF* layoutRect, Gdiplus.StringFormat* stringFormat, int regionCount, Gdiplus.Region* regions)
    {
        Gdiplus.GpRegion** nativeRegions;
        Gdiplus.GpFont* nativeFont;
        Gdiplus.GpStringFormat* nativeFormat;
        Gdiplus.Status result;
        // A null array, or a count of zero or less, is rejected with InvalidParameter before
        // anything is allocated.
        if (regions == null || regionCount <= 0)
        {
            result = Gdiplus.Status.InvalidParameter;
        }
        else
        {
            int size;
            // Handles take 4 bytes here, so the buffer needs regionCount * 4 bytes. A count above
            // 1073741823 would overflow that product in 32 bits. size then becomes -1, which as
            // uint is the largest possible request.
            if ((uint)regionCount <= 1073741823u)
            {
                size = regionCount * 4;
            }
            else
            {
                size = -1;
            }
            nativeRegions = (Gdiplus.GpRegion**)bev((uint)size);
            if (nativeRegions == null)
            {
                result = Gdiplus.Status.OutOfMemory;
            }
            else
            {
                // Region wrappers are 8 bytes apart, with the handle at 0 and the status at 4, as
                // RegionSetStatus shows. Only each handle is copied into the packed array that
                // GdipMeasureCharacterRanges takes.
                for (int i = 0; i < regionCount; i++)
                {
                    *(int*)((nint)nativeRegions + i * 4) = *(int*)((nint)regions + i * 8);
                }
                // A null format or font wrapper is passed to GDI+ as a null handle instead of
                // being dereferenced.
                if (stringFormat != null)
                {
                    nativeFormat = *(Gdiplus.GpStringFormat**)stringFormat;
                }
                else
                {
                    nativeFormat = null;
                }
                if (font != null)
                {
                    nativeFont = *(Gdiplus.GpFont**)font;
                }
                else
                {
                    nativeFont = null;
                }
                Gdiplus.Status status = akc(graphics, GdipMeasureCharacterRanges(*(int*)graphics, @string, length, nativeFont, layoutRect, nativeFormat, regionCount, nativeRegions));
                // The temporary handle array is released through bdt whatever status came back.
                // The Region wrappers stay owned by the caller.
                bdt((void*)nativeRegions);
                result = status;
            }
        }
        return result;
    }

    internal static unsafe Gdiplus.Status StringFormatSetMeasurableCharacterRanges(Gdiplus.StringFormat* format, int rangeCount, Gdiplus.CharacterRange* ranges)
    {
        Gdiplus.Status result = akv(format, GdipSetStringFormatMeasurableCharacterRanges(*(int*)format, rangeCount, ranges));
        return result;
    }

    /// <summary>
    /// Writes first at offset 0 and length at offset 4, and returns the same pointer so
    /// construction can be chained.
    /// </summary>
    internal static unsafe Gdiplus.CharacterRange* CharacterRangeInit(Gdiplus.CharacterRange* range, int first, int length)
    {
        *(int*)range = first;
        *(int*)((nint)range + 4) = length;
        return range;
    }

    internal static unsafe void RegionDestroy(Gdiplus.Region* region)
    {
        // Deletes only the native region; the wrapper's own memory is not released here.
        GdipDeleteRegion(*(int*)region);
    }

    internal static unsafe void RegionSetNativeRegion(Gdiplus.Region* region, Gdiplus.GpRegion* nativeRegion)
    {
        *(Gdiplus.GpRegion**)region = nativeRegion;
    }

    internal static unsafe CDC* WndGetDC(CWnd* wnd)
    {
        CDC* dc = bew(GetDC(*(HWND__**)((nint)wnd + 32)));
        return dc;
    }

    internal static unsafe HDC__* DcGetSafeHdc(CDC* dc)
    {
        HDC__* handle;
        if (dc == null)
        {
            handle = null;
        }
        else
        {
            // A null CDC yields a null HDC; otherwise the handle stored at offset 4 is returned.
            handle = *(HDC__**)((nint)dc + 4);
        }
        HDC__* result = handle;
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsResetClip(Gdiplus.Graphics* graphics)
    {
        Gdiplus.Status result = akc(graphics, GdipResetClip(*(int*)graphics));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsDrawLine(Gdiplus.Graphics* graphics, Gdiplus.Pen* pen, float x1, float y1, float x2, float y2)
    {
        Gdiplus.Status result = akc(graphics, GdipDrawLine(*(int*)graphics, *(int*)pen, x1, y1, x2, y2));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsFillRectangle(Gdiplus.Graphics* graphics, Gdiplus.Brush* brush, float x, float y, float width, float height)
    {
        // Pen and Graphics keep their native handle at offset 0, but the Brush wrapper keeps its
        // handle at offset 4.
        Gdiplus.Status result = akc(graphics, GdipFillRectangle(*(int*)graphics, *(int*)((nint)brush + 4), x, y, width, height));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsSetClip(Gdiplus.Graphics* graphics, Gdiplus.RectF* rect, Gdiplus.CombineMode combineMode)
    {
        // The RectF is read as x, y, width and height at offsets 0, 4, 8 and 12.
        Gdiplus.Status result = akc(graphics, GdipSetClipRect(*(int*)graphics, *(float*)rect, *(float*)((nint)rect + 4), *(float*)((nint)rect + 8), *(float*)((nint)rect + 12), combineMode));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsDrawImage(Gdiplus.Graphics* graphics, Gdiplus.Image* image, Gdiplus.Rect* rect)
    {
        Gdiplus.Status result = akd(graphics, image, *(int*)rect, *(int*)((nint)rect + 4), *(int*)((nint)rect + 8), *(int*)((nint)rect + 12));
        return result;
    }

    /// <summary>
    /// Grows the rectangle by dx on the left and right and by dy on the top and bottom, keeping its
    /// centre. Example: x 5, width 10 and dx 2 become x 3, width 14. Negative values shrink it.
    /// </summary>
    internal static unsafe void RectFInflate(Gdiplus.RectF* rect, float dx, float dy)
    {
        *(float*)rect = (float)((double)(*(float*)rect) - (double)dx);
        *(float*)((nint)rect + 4) = (float)((double)(*(float*)((nint)rect + 4)) - (double)dy);
        *(float*)((nint)rect + 8) = (float)(*(float*)((nint)rect + 8) + 2d * dx);
        *(float*)((nint)rect + 12) = (float)(*(float*)((nint)rect + 12) + 2d * dy);
    }

    internal static unsafe void PenDestructor(Gdiplus.Pen* pen)
    {
        GdipDeletePen(*(int*)pen);
    }

    internal static unsafe Gdiplus.Color* ColorInit(Gdiplus.Color* color, byte alpha, byte red, byte green, byte blue)
    {
        *(int*)color = (int)akx(alpha, red, green, blue);
        return color;
    }

    internal static unsafe Gdiplus.Pen* PenInit(Gdiplus.Pen* pen, Gdiplus.Brush* brush, float width)
    {
        Gdiplus.Unit unit = Gdiplus.Unit.UnitWorld;
        *(int*)pen = 0;
        *(int*)((nint)pen + 4) = (int)GdipCreatePen2(*(int*)((nint)brush + 4), width, unit, (Gdiplus.GpPen**)pen);
        return pen;
    }

    internal static unsafe Gdiplus.Status StringFormatSetFormatFlags(Gdiplus.StringFormat* format, int flags)
    {
        Gdiplus.Status result = akv(format, GdipSetStringFormatFlags(*(int*)format, flags));
        return result;
    }

    internal static unsafe Gdiplus.StringFormat* StringFormatInit(Gdiplus.StringFormat* format, Gdiplus.GpStringFormat* clonedStringFormat, Gdiplus.Status status)
    {
        *(int*)((nint)format + 4) = (int)status;
        *(Gdiplus.GpStringFormat**)format = clonedStringFormat;
        return format;
    }

    internal static unsafe Gdiplus.Rect* RectInit(Gdiplus.Rect* rect)
    {
        *(int*)((nint)rect + 12) = 0;
        *(int*)((nint)rect + 8) = 0;
        *(int*)((nint)rect + 4) = 0;
        *(int*)rect = 0;
        return rect;
    }

    internal static unsafe Gdiplus.RectF* RectFInit(Gdiplus.RectF* rect)
    {
        *(float*)((nint)rect + 12) = 0f;
        *(float*)((nint)rect + 8) = 0f;
        *(float*)((nint)rect + 4) = 0f;
        *(float*)rect = 0f;
        return rect;
    }

    internal static unsafe CPoint* PointInit(CPoint* point)
    {
        *(int*)point = 0;
        *(int*)((nint)point + 4) = 0;
        return point;
    }

    internal static float fabsf(float _X)
    {
        // The float widens to double exactly, so the round trip through Math.Abs returns exactly
        // the float's absolute value.
        float result = (float)System.Math.Abs((double)_X);
        return result;
    }

    internal static float abs(float _X)
    {
        float result = fabsf(_X);
        return result;
    }

    internal static unsafe CRuntimeClass* ImageGetThisClass()
    {
        CRuntimeClass* runtimeClass = alu();
        return runtimeClass;
    }

    internal static unsafe AFX_MSGMAP* ImageGetMessageMap(CTranslucentImage* image)
    {
        AFX_MSGMAP* messageMap = ash();
        return messageMap;
    }

    internal static unsafe Gdiplus.Status ImageAttributesSetStatus(Gdiplus.ImageAttributes* attributes, Gdiplus.Status status)
    {
        Gdiplus.Status result;
        if (status != Gdiplus.Status.Ok)
        {
            *(int*)((nint)attributes + 4) = (int)status;
            result = status;
        }
        else
        {
            result = status;
        }
        return result;
    }

    internal static unsafe Gdiplus.Status ImageAttributesSetColorMatrix(Gdiplus.ImageAttributes* attributes, Gdiplus.ColorMatrix* colorMatrix, Gdiplus.ColorMatrixFlags mode, Gdiplus.ColorAdjustType type)
    {
        // Passes an enable flag of 1 and a null gray matrix, so only the colour matrix is set for
        // the given adjust type. A failure is recorded through ImageAttributesSetStatus.
        Gdiplus.Status result = ImageAttributesSetStatus(attributes, GdipSetImageAttributesColorMatrix(*(int*)attributes, type, 1, colorMatrix, 0, mode));
        return result;
    }

    internal static unsafe void ImageAttributesDestroy(Gdiplus.ImageAttributes* attributes)
    {
        GdipDisposeImageAttributes(*(int*)attributes);
    }

    /// <summary>
    /// Same layout as Pen: the handle slot at 0 is zeroed and then filled by
    /// GdipCreateImageAttributes, and the status is kept at offset 4.
    /// </summary>
    internal static unsafe Gdiplus.ImageAttributes* ImageAttributesInit(Gdiplus.ImageAttributes* attributes)
    {
        *(int*)attributes = 0;
        *(int*)((nint)attributes + 4) = (int)GdipCreateImageAttributes((Gdiplus.GpImageAttributes**)attributes);
        return attributes;
    }

    internal static unsafe CRuntimeClass* StaticGetThisClass()
    {
        CRuntimeClass* runtimeClass = alu();
        return runtimeClass;
    }

    internal static unsafe AFX_MSGMAP* StaticGetMessageMap(CTranslucentStatic* label)
    {
        AFX_MSGMAP* messageMap = asw();
        return messageMap;
    }

    internal static unsafe void StaticSetAlignment(CTranslucentStatic* label, Gdiplus.StringAlignment alignment)
    {
        // Only the int at offset 160 of the label and the alignment reach akw; the label itself is
        // not passed.
        akw(*(int*)((nint)label + 160), alignment);
    }

    internal static unsafe Gdiplus.Status StringFormatSetTrimming(Gdiplus.StringFormat* format, Gdiplus.StringTrimming trimming)
    {
        Gdiplus.Status result = akv(format, GdipSetStringFormatTrimming(*(int*)format, trimming));
        return result;
    }

    internal static unsafe Gdiplus.Image* SelectStateImage([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool _hovered, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool _captured, Gdiplus.Image* normal, Gdiplus.Image* hovered, Gdiplus.Image* captured)
    {
        Gdiplus.Image* image;
        // Hover wins over capture. With both flags true the hovered image is returned; the
        // captured image is used only when not hovered.
        if (!_hovered && !_captured)
        {
            image = normal;
        }
        else if (_hovered)
        {
            image = hovered;
        }
        else if (_captured)
        {
            image = captured;
        }
        else
        {
            image = null;
        }
        return image;
    }

    internal static unsafe CRuntimeClass* TextBoxGetThisClass()
    {
        CRuntimeClass* runtimeClass = alu();
        return runtimeClass;
    }

    /// <summary>
    /// Maps the scroll position at 724 to a float offset stored at 216. The formula is (position -
    /// value at 676) / (value at 684 - 20) * scale at 220. Example: position 50, 676 = 0, 684 = 120
    /// and scale 220 give 50 / 100 * 220 = 110. The division is in floating point, so a zero
    /// divisor gives infinity or NaN instead of an exception.
    /// </summary>
    internal static unsafe void TextBoxUpdateScrollOffset(CTranslucentTextBox* textBox)
    {
        *(float*)((nint)textBox + 216) = (float)((double)(float)(*(int*)((nint)textBox + 724) - *(int*)((nint)textBox + 676)) / (double)(float)(*(int*)((nint)textBox + 684) - 20) * *(float*)((nint)textBox + 220));
    }

    internal static unsafe AFX_MSGMAP* TextBoxGetMessageMap(CTranslucentTextBox* textBox)
    {
        AFX_MSGMAP* messageMap = atm();
        return messageMap;
    }

    internal static unsafe void TextBoxOnMouseHover(CTranslucentTextBox* textBox, uint nFlags, CPoint* point)
    {
    }

    internal static unsafe void TextBoxOnSetFocus(CTranslucentTextBox* textBox, CWnd* pOldWnd)
    {
        *(int*)((nint)textBox + 200) = 1;
        // Offset 200 is set here and cleared in TextBoxOnKillFocus, each time before auv is
        // called. beu then receives the previous window.
        auv((CTranslucentWnd*)textBox);
        beu((CWnd*)textBox, pOldWnd);
    }

    internal static unsafe void TextBoxOnKillFocus(CTranslucentTextBox* textBox, CWnd* pNewWnd)
    {
        *(int*)((nint)textBox + 200) = 0;
        auv((CTranslucentWnd*)textBox);
        WndOnKillFocus((CWnd*)textBox, pNewWnd);
    }

    internal static unsafe void StartPush(HWND__* hWnd, uint nID, uint ptr, uint __unnamed003)
    {
        // Stops timer 666 on the raw handle so it does not fire again. It then finds the text box
        // for hWnd through bds and calls atu with 100. The last three callback parameters are
        // unused.
        KillTimer(hWnd, 666u);
        CTranslucentTextBox* textBox = (CTranslucentTextBox*)bds(hWnd);
        atu(textBox, 100u);
    }

    internal static unsafe void TextBoxScroll(CTranslucentTextBox* textBox, short value)
    {
        // The new position is the one at 724 plus value. It is clamped to the range from the
        // minimum at 676 up to 708 minus 732, and if that range is inverted the minimum wins.
        // Example: current 30, value -50 and minimum 0 give -20, clamped to 0. Current 30, value
        // 500, 708 = 400 and 732 = 100 give 530, clamped to 300.
        int position = *(int*)((nint)textBox + 724) + value;
        int clamped, upper;
        if (position < *(int*)((nint)textBox + 708) - *(int*)((nint)textBox + 732))
        {
            upper = position;
        }
        else
        {
            upper = *(int*)((nint)textBox + 708) - *(int*)((nint)textBox + 732);
        }
        if (*(int*)((nint)textBox + 676) > upper)
        {
            clamped = *(int*)((nint)textBox + 676);
        }
        else
        {
            int limited;
            if (position < *(int*)((nint)textBox + 708) - *(int*)((nint)textBox + 732))
            {
                limited = position;
            }
            else
            {
                limited = *(int*)((nint)textBox + 708) - *(int*)((nint)textBox + 732);
            }
            clamped = limited;
        }
        position = clamped;
        *(int*)((nint)textBox + 724) = position;
        // The float offset is recomputed from the clamped position so the two stay in step.
        TextBoxUpdateScrollOffset(textBox);
    }

    internal static unsafe void TextBoxOnLButtonDown(CTranslucentTextBox* textBox, uint nFlags, CPoint point)
    {
        *(int*)((nint)textBox + 208) = (int)GetTickCount();
        // State 4 at offset 736 is also what TextBoxOnMouseLeave sets. For any other state, the
        // state is saved into 740 and 744, atu gets 800, and the state becomes 4. A second press
        // in a row therefore skips this block.
        if (*(int*)((nint)textBox + 736) != 4)
        {
            *(int*)((nint)textBox + 740) = *(int*)((nint)textBox + 736);
            *(int*)((nint)textBox + 744) = *(int*)((nint)textBox + 740);
            atu(textBox, 800u);
            *(int*)((nint)textBox + 736) = 4;
            auv((CTranslucentWnd*)textBox);
        }
        bet((CWnd*)textBox);
        akk((CWnd*)textBox);
        *(int*)((nint)textBox + 204) = 1;
        amf((CTranslucentControl*)textBox, nFlags, point);
    }

    internal static unsafe void TextBoxOnLButtonDblClk(CTranslucentTextBox* textBox, uint nFlags, CPoint point)
    {
        WndOnLButtonDblClk((CWnd*)textBox, nFlags, point);
    }

    internal static unsafe void TextBoxOnKeyDown(CTranslucentTextBox* textBox, uint nChar, uint nRepCnt, uint nFlags)
    {
        WndOnKeyDown((CWnd*)textBox, nChar, nRepCnt, nFlags);
    }

    internal static unsafe void TextBoxOnChar(CTranslucentTextBox* textBox, uint nChar, uint nRepCnt, uint nFlags)
    {
        WndOnChar((CWnd*)textBox, nChar, nRepCnt, nFlags);
    }

    internal static unsafe uint TextBoxOnGetDlgCode(CTranslucentTextBox* textBox)
    {
        uint code = 129u;
        return code;
    }

    internal static unsafe int TextBoxOnMouseLeave(CTranslucentTextBox* textBox, uint wParam, int lParam)
    {
        *(int*)((nint)textBox + 736) = 4;
        *(int*)((nint)textBox + 212) = 0;
        auv((CTranslucentWnd*)textBox);
        int result = 0;
        return result;
    }

    internal static unsafe int TextBoxOnMouseWheel(CTranslucentTextBox* textBox, uint nFlags, short zDelta, CPoint pt)
    {
        // The wheel delta is divided by 10 and negated, so a positive delta lowers the position:
        // one notch of 120 moves it by -12. Integer division truncates toward zero, so deltas from
        // -9 to 9 leave the position unchanged.
        TextBoxScroll(textBox, (short)(-zDelta / 10));
        auv((CTranslucentWnd*)textBox);
        int result = 1;
        return result;
    }

    internal static unsafe void WndMapWindowPoints(CWnd* wnd, CWnd* pwndTo, tagPOINT* lpPoint, uint nCount)
    {
        // The target handle comes from ahe(pwndTo), while the source handle is read at offset 32
        // of wnd.
        MapWindowPoints(*(HWND__**)((nint)wnd + 32), ahe(pwndTo), lpPoint, nCount);
    }

    internal static unsafe int RectContains(Gdiplus.Rect* rect, int x, int y)
    {
        int inside;
        // Half-open bounds: the left and top edges count as inside, but the right and bottom edges
        // do not. With x 10 and width 5, x values 10 to 14 are inside and 15 is not. The result is
        // 1 or 0 as an int.
        if (x >= *(int*)rect && x < *(int*)rect + *(int*)((nint)rect + 8) && y >= *(int*)((nint)rect + 4) && y < *(int*)((nint)rect + 4) + *(int*)((nint)rect + 12))
        {
            inside = 1;
        }
        else
        {
            inside = 0;
        }
        int result = inside;
        return result;
    }

    internal static unsafe void WndScreenToClient(CWnd* wnd, tagPOINT* lpPoint)
    {
        ScreenToClient(*(HWND__**)((nint)wnd + 32), lpPoint);
    }

    internal static unsafe Gdiplus.Status ImageRotateFlip(Gdiplus.Image* image, Gdiplus.RotateFlipType rotateFlipType)
    {
        // Like Brush, the Image wrapper keeps its native handle at offset 4.
        Gdiplus.Status result = ako(image, GdipImageRotateFlip(*(int*)((nint)image + 4), rotateFlipType));
        return result;
    }

    internal static unsafe Gdiplus.Status GraphicsSetClip(Gdiplus.Graphics* graphics, Gdiplus.Rect* rect, Gdiplus.CombineMode combineMode)
    {
        // The integer overload: it calls GdipSetClipRectI with the Rect's four int fields.
        Gdiplus.Status result = akc(graphics, GdipSetClipRectI(*(int*)graphics, *(int*)rect, *(int*)((nint)rect + 4), *(int*)((nint)rect + 8), *(int*)((nint)rect + 12), combineMode));
        return result;
    }

    /// <summary>
    /// Moves the rectangle's position by dx and dy; width and height are left unchanged.
    /// </summary>
    internal static unsafe void RectOffset(Gdiplus.Rect* rect, int dx, int dy)
    {
        *(int*)rect = *(int*)rect + dx;
        *(int*)((nint)rect + 4) = *(int*)((nint)rect + 4) + dy;
    }

    internal static unsafe CRuntimeClass* TranslucentWndGetThisClass()
    {
        CRuntimeClass* runtimeClass = bfe();
        return runtimeClass;
    }

    internal static unsafe AFX_MSGMAP* TranslucentWndGetMessageMap(CTranslucentWnd* wnd)
    {
        AFX_MSGMAP* messageMap = aur();
        return messageMap;
    }

    internal static unsafe int TranslucentWndShowWindow(CTranslucentWnd* wnd, int nCmdShow)
    {
        // bdq's value is what gets returned. Visibility is then read back from the style
        // (GWL_STYLE is -16, WS_VISIBLE is 0x10000000). The cached byte at 137 is updated, and auv
        // called, only when visibility has changed.
        int previous = bdq((CWnd*)wnd, nCmdShow);
        bool visible = (GetWindowLongW(ahe((CWnd*)wnd), -16) & 268435456) != 0;
        if ((visible ? 1 : 0) != *(byte*)((nint)wnd + 137))
        {
            *(bool*)((nint)wnd + 137) = visible;
            auv(wnd);
        }
        return previous;
    }

    internal static unsafe void TranslucentWndRedraw(CTranslucentWnd* wnd)
    {
        auv(wnd);
    }

    internal static unsafe void TranslucentWndFreeImages(CTranslucentWnd* wnd)
    {
        // Treats each entry of the vector at offset 116 as a GDI+ allocation. Each nonzero entry
        // is freed with GdipFree and set to zero, so calling again frees nothing twice. The vector
        // keeps its length.
        std.bo* images = (std.bo*)((nint)wnd + 116);
        uint count = aii(images);
        for (uint i = 0u; i < count; i++)
        {
            if (*(int*)aif(images, i) != 0)
            {
                GdipFree(*(int*)aif(images, i));
                *(int*)aif(images, i) = 0;
            }
        }
    }

    internal static unsafe void TranslucentWndReadStyle(CTranslucentWnd* wnd)
    {
        // Refreshes two cached bytes from the window style: 137 from WS_VISIBLE (0x10000000),
        // which TranslucentWndShowWindow also keeps current, and 136 from WS_DISABLED
        // (0x08000000).
        int style = GetWindowLongW(ahe((CWnd*)wnd), -16);
        *(sbyte*)((nint)wnd + 137) = (sbyte)((style & 268435456) != 0 ? 1 : 0);
        *(sbyte*)((nint)wnd + 136) = (sbyte)((style & 134217728) != 0 ? 1 : 0);
    }

    internal static unsafe void VectorTidy(std.bo* vector)
    {
        // The vector holds three 4-byte pointers (first, last, end of storage) followed by the
        // allocator at offset 12. The capacity handed to aiu is (end - first) >> 2; for example,
        // 40 bytes gives 10 elements. All three pointers are then zeroed whether or not there was
        // storage, so tidying twice does nothing.
        if (*(int*)vector != 0)
        {
            beg((std._Container_base0*)vector);
            aip(vector, *(int*)vector, *(int*)((nint)vector + 4));
            aiu((std.bq*)((nint)vector + 12), *(int*)vector, (uint)(*(int*)((nint)vector + 8) - *(int*)vector >> 2));
        }
        *(int*)vector = 0;
        *(int*)((nint)vector + 4) = 0;
        *(int*)((nint)vector + 8) = 0;
    }

    internal static unsafe std.dr* VectorInit(std.dr* vector, std.bq* _Al)
    {
        // AllocatorInit returns the allocator slot unchanged, and the three pointers start at zero
        // so the vector begins empty.
        AllocatorInit((std.bq*)((nint)vector + 12), _Al);
        *(int*)vector = 0;
        *(int*)((nint)vector + 4) = 0;
        *(int*)((nint)vector + 8) = 0;
        return vector;
    }

    internal static unsafe void VectorDestroy(std.dr* vector)
    {
    }

    internal static unsafe std.bq* AllocatorInit(std.bq* allocator)
    {
        return allocator;
    }

    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std.bq* AllocatorInit(std.bq* allocator, std.bq* other)
    {
        return allocator;
    }

    internal static unsafe void WndOnEnable(CWnd* wnd, int bEnable)
    {
        bek(wnd);
    }

    internal static unsafe void LocalizationDestroy(Localization* localization)
    {
        // The Localization object is handed to bdv as the string type, so its start is treated as
        // that string.
        bdv((ATL.bk*)localization);
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool FileExists(char* lpszFilePath)
    {
        bool exists = false;
        // Opens the path with GENERIC_READ (0x80000000), read and write sharing (3) and
        // OPEN_EXISTING (3), and closes the handle at once. A path that exists but cannot be
        // opened, such as a directory (no FILE_FLAG_BACKUP_SEMANTICS) or a file the process may
        // not read, also gives false.
        void* handle = CreateFileW(lpszFilePath, 2147483648u, 3u, 0, 3u, 0u, 0);
        if ((nint)handle != -1)
        {
            CloseHandle(handle);
            exists = true;
        }
        return exists;
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool GetClipboardText(ATL.bk* out_str)
    {
        // Every failure path after a successful open calls CloseClipboard before returning false.
        if (OpenClipboard(0) == 0)
        {
            return false;
        }
        // 13 is CF_UNICODETEXT, so the handle refers to a global block of UTF-16 text.
        void* data = GetClipboardData(13u);
        if (data == null)
        {
            CloseClipboard();
            return false;
        }
        char* text = (char*)GlobalLock(data);
        if (text == null)
        {
            CloseClipboard();
            return false;
        }
        // bel runs while the block is still locked; unlocking and closing come only after it
        // returns.
        bel(out_str, text);
        GlobalUnlock(data);
        CloseClipboard();
        return true;
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool StringEquals(ATL.bk* str1, char* psz2)
    {
        // A bfa result of 0 counts as equal; StringsDiffer makes the same call with the opposite
        // test.
        bool equal = bfa(str1, psz2) == 0;
        return equal;
    }

    /// <summary>
    /// The holder is a single pointer slot. WideStringPtrDestroy passes that pointer to delete, so
    /// the holder owns what it is given.
    /// </summary>
    internal static unsafe std.ek* WideStringPtrInit(std.ek* holder, char* _Ptr)
    {
        *(char**)holder = _Ptr;
        return holder;
    }

    internal static unsafe void WideStringPtrDestroy(std.ek* holder)
    {
        delete(*(int*)holder);
    }

    internal static unsafe char* WideStringPtrGet(std.ek* holder)
    {
        char* pointer = *(char**)holder;
        return pointer;
    }

    internal static unsafe char* NetworkAsString(LauncherAndRegister.CNewNetwork* network)
    {
        // Only reinterprets the object's address as a wide-character pointer; nothing is read or
        // converted.
        char* pointer = (char*)network;
        return pointer;
    }

    internal static unsafe AFX_MSGMAP* AppGetMessageMap(CRegisterApp* app)
    {
        AFX_MSGMAP* messageMap = avx();
        return messageMap;
    }

    internal static unsafe int AppExitInstance(CRegisterApp* app)
    {
        // GDI+ is shut down with the global gdiplusToken before bfm runs, so no GDI+ object may be
        // used after this call. bfm's value is returned.
        GdiplusShutdown(gdiplusToken);
        int result = bfm((CWinApp*)app);
        return result;
    }

    internal static unsafe std.ev* CharStringPtrInit(std.ev* holder, sbyte* _Ptr)
    {
        *(sbyte**)holder = _Ptr;
        return holder;
    }

    internal static unsafe void CharStringPtrDestroy(std.ev* holder)
    {
        // Same ownership rule as WideStringPtrDestroy: the held pointer is passed to delete.
        delete(*(int*)holder);
    }

    internal static unsafe sbyte* CharStringPtrGet(std.ev* holder)
    {
        sbyte* pointer = *(sbyte**)holder;
        return pointer;
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool StringsDiffer(ATL.bk* str1, ATL.bk* str2)
    {
        // str1 is compared with the value bdx returns for str2; any nonzero bfa result counts as
        // different.
        bool differ = bfa(str1, bdx((ATL.bj*)str2)) != 0;
        return differ;
    }
}
