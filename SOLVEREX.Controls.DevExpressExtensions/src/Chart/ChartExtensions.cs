/*
 * Extension methods add extra behaviour to a chart control. EnableChartExtensions adds three image
 * annotations in the top-right corner that act as buttons, a logo annotation, and mouse and key
 * handlers, all of which lead back to the static methods here. A click is hit-tested, and a hit on
 * a button finds its chart through the annotation's Tag. The copy and save buttons render the
 * chart from an SVG export, and every export hides the buttons first. The annotation names are the
 * keys shared by setup, clicks, exports and ClearAnnotations.
 */
using DevExpress.XtraCharts;
using SOLVEREX.Controls.DevExpressExtensions.Properties;
using SOLVEREX.Controls.DevExpressExtensions.Utils;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace SOLVEREX.Controls.DevExpressExtensions.Chart
{
  /// <summary>
  /// The only state is _chartProps, so the same handlers serve every chart that has been enabled.
  /// </summary>
  public static class ChartExtensions
  {
    /// <summary>
    /// The one open property window; opening it for any chart closes the window shown for any other
    /// chart.
    /// </summary>
    private static ChartProperties _chartProps;

    /// <summary>
    /// Names of the toolbar buttons, used for every lookup; setup adds all three only when no
    /// TLB_STACK is found, so each chart gets one set.
    /// </summary>
    private const string TLB_STACK = "TLB_STACK";
    private const string TLB_CLIP = "TLB_CLIP";
    private const string TLB_FILE = "TLB_FILE";
    /// <summary>
    /// Name of the logo annotation; ClearAnnotations keeps it along with the buttons.
    /// </summary>
    private const string LOGO_ANNOT = "IMANNOTGPT";

    #region Public Methods

    #region Chart Copy*
    /// <summary>
    /// Exports the chart as SVG into a new stream that the caller owns; GetChartVectorImage seeks
    /// back to the start before it reads the stream.
    /// </summary>
    public static System.IO.MemoryStream GetChartVector(this DevExpress.XtraCharts.ChartControl chrt)
    {

      System.IO.MemoryStream stream = new System.IO.MemoryStream();

      chrt.SetToolbarVisibility(false);

      chrt.ExportToSvg(stream);

      chrt.SetToolbarVisibility(true);

      return stream;
    }

    /// <summary>
    /// Same hide, export, show sequence as GetChartVector, but written to the given path.
    /// </summary>
    public static void SaveChartVector(this DevExpress.XtraCharts.ChartControl chrt, string fileName)
    {
      chrt.SetToolbarVisibility(false);
      chrt.ExportToSvg(fileName);
      chrt.SetToolbarVisibility(true);
    }
    /// <summary>
    /// Renders the chart to a bitmap from its SVG form at the requested size. An empty size means
    /// ask: the chart's own size is offered in the GetSize dialog and kept if that dialog is not
    /// confirmed.
    /// </summary>
    public static Image GetChartVectorImage(this DevExpress.XtraCharts.ChartControl chrt, Size size = default)
    {
      if (size.IsEmpty)
      {
        size = new Size(chrt.Width, chrt.Height);
        using (var wCustom = new GetSize(size))
        {
          if (wCustom.ShowDialog() == DialogResult.OK) 
            size = wCustom.CustomSize;
        }
      }

      var ms = chrt.GetChartVector();
      // Rewinds so SvgImage reads the SVG from its first byte.
      ms.Seek(0, System.IO.SeekOrigin.Begin);

      var svgImg = new DevExpress.Utils.Svg.SvgImage(ms);

      var svgBitmap = new DevExpress.Utils.Svg.SvgBitmap(svgImg);

      return svgBitmap.Render(size, null,
                                    DevExpress.Utils.DefaultBoolean.True,
                                    DevExpress.Utils.DefaultBoolean.True);
    }
    #endregion

    /// <summary>
    /// Clones the chart, then attaches its subscribed handlers to the clone by reading the
    /// control's non-public event store through reflection.
    /// </summary>
    public static DevExpress.XtraCharts.ChartControl CloneWithHandlers(this ChartControl chrt)
    {
      DevExpress.XtraCharts.ChartControl chartClone = (DevExpress.XtraCharts.ChartControl)chrt.Clone();

      // A Component keeps event delegates in the EventHandlerList returned by its non-public
      // Events property, each one stored under a key object.
      PropertyInfo pinfo = chrt.GetType().GetProperty("Events",
          System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Static);
      EventHandlerList list = (EventHandlerList)pinfo.GetValue(chrt);

      // Only events declared on ChartControl itself are copied; handlers of inherited events are
      // not carried over to the clone.
      var chartEvents = typeof(DevExpress.XtraCharts.ChartControl).GetEvents()
                     .Where(ev => ev.DeclaringType == typeof(DevExpress.XtraCharts.ChartControl));

      var chartFields = typeof(DevExpress.XtraCharts.ChartControl).GetRuntimeFields();

      foreach (var ev in chartEvents)
      {
        // The key is read from a field whose name matches the event name when letter case is
        // ignored; an event with no such field is skipped.
        var fieldInfo = chartFields
            .Where(fi => (fi.Name.ToLower() == ev.Name.ToLower()))
            .FirstOrDefault();

        if (fieldInfo != null)
        {
          object key = fieldInfo.GetValue(chrt);
          // The combined delegate for all handlers of that event goes to the clone's add accessor
          // in one call, so the clone gets every handler at once.
          Delegate eventDel = list[key];

          var eventAddMethod = ev.GetAddMethod();
          eventAddMethod.Invoke(chartClone, new object[] { eventDel });
        }

      }
      return chartClone;
    }

    /// <summary>
    /// Shows the chart in a FullScreenChart dialog, blocks until it closes, then disposes the
    /// dialog.
    /// </summary>
    public static void MaximizeChart(this DevExpress.XtraCharts.ChartControl chrt)
    {
      using (FullScreenChart wForm = new FullScreenChart(chrt))
      {
        wForm.ShowDialog();
      }
    }

    /// <summary>
    /// Closes any property window still open and opens a new one owned by the chart's form, so it
    /// stays above that form.
    /// </summary>
    public static void ShowDevProperties(this DevExpress.XtraCharts.ChartControl chrt)
    {
      if (_chartProps != null)
        _chartProps.Close();
      _chartProps = new ChartProperties(chrt);

      _chartProps.Show(chrt.FindForm());
    }

    /// <summary>
    /// Removes every annotation except the three buttons and the logo, so a chart keeps its
    /// extensions when its own annotations are reset.
    /// </summary>
    public static void ClearAnnotations(this DevExpress.XtraCharts.ChartControl oChrt)
    {
      // Works through a copied list, because removing items from the collection being enumerated
      // would throw.
      foreach (Annotation annot in oChrt.AnnotationRepository.Cast<Annotation>().ToList())
      {
        switch (annot.Name)
        {
          case TLB_STACK:    // Do not remove SOLVEREX Annotations
          case TLB_CLIP:
          case TLB_FILE:
          case LOGO_ANNOT:
            break;
          default:
            oChrt.AnnotationRepository.Remove(annot);
            break;
        }
      }
    }
    #region Font Scaling / Resizing

    /// <summary>
    /// Keeps a point size between 3 and 72 so repeated changes cannot shrink text away or grow it
    /// without limit: 2 becomes 3, 90 becomes 72, and 12 stays 12.
    /// </summary>
    private static float SafeFontSize(float fSize)
    {
      float fRet = fSize;

      if (fRet > 72)
        fRet = 72;       // failsafe

      if (fRet < 3)
        fRet = 3;        // failsafe         

      return fRet;
    }

    /// <summary>
    /// Multiplies every font size by scale: with 1.5, a 10-point title becomes 15 points and a
    /// 60-point one stops at 72. An int argument such as 2 picks the offset overload below and adds
    /// 2 points instead of doubling, so pass 2f to scale.
    /// </summary>
    public static void ScaleAllFonts(this DevExpress.XtraCharts.ChartControl chrt, float scale)
    {
      chrt.ScaleLegendFonts(scale);
      chrt.ScaleGeneralFonts(scale);
    }

    /// <summary>
    /// Builds a new Font from the old family and style; only the size changes.
    /// </summary>
    public static void ScaleLegendFonts(this DevExpress.XtraCharts.ChartControl chrt, float scale)
    {
      var oldFont = chrt.Legend.Font;
      chrt.Legend.Font = new Font(oldFont.FontFamily,
                                  SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
    }

    /// <summary>
    /// Scales the titles and text annotations. An XY diagram also gets both axes' labels and titles
    /// scaled, and a SimpleDiagram gets its series labels scaled. Other diagram kinds only get
    /// their titles and annotations changed.
    /// </summary>
    public static void ScaleGeneralFonts(this DevExpress.XtraCharts.ChartControl chrt, float scale)
    {
      Font oldFont = null;
      foreach (ChartTitle title in chrt.Titles)
      {
        oldFont = title.Font;
        title.Font = new Font(oldFont.FontFamily,
                              SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
      }

      // Only text annotations carry a font; image annotations such as the buttons and the logo are
      // left as they are.
      foreach (Annotation annot in chrt.AnnotationRepository)
      {
        if (annot is TextAnnotation)
        {
          var ann = (TextAnnotation)annot;
          ann.Font = new Font(ann.Font.FontFamily,
                              SafeFontSize(Convert.ToSingle(ann.Font.Size) * scale), ann.Font.Style);
        }

      }

      if (chrt.Diagram is XYDiagram)
      {
        XYDiagram diag = (XYDiagram)chrt.Diagram;
        oldFont = diag.AxisX.Label.Font;
        diag.AxisX.Label.Font = new Font(oldFont.FontFamily,
                                         SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
        oldFont = diag.AxisX.Title.Font;
        diag.AxisX.Title.Font = new Font(oldFont.FontFamily,
                                         SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
        oldFont = diag.AxisY.Label.Font;
        diag.AxisY.Label.Font = new Font(oldFont.FontFamily,
                                         SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
        oldFont = diag.AxisY.Title.Font;
        diag.AxisY.Title.Font = new Font(oldFont.FontFamily,
                                         SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);
      }
      else if (chrt.Diagram is SimpleDiagram)
      {
        SimpleDiagram diag = (SimpleDiagram)chrt.Diagram;
        foreach (Series serie in chrt.Series)
        {
          oldFont = serie.Label.Font;
          serie.Label.Font = new Font(oldFont.FontFamily,
                                          SafeFontSize(Convert.ToSingle(oldFont.Size) * scale), oldFont.Style);

        }
      }
    }

    /// <summary>
    /// Adds offset points to every font, then clamps the result: an offset of -1 on a 3-point font
    /// leaves it at 3.
    /// </summary>
    public static void ScaleAllFonts(this DevExpress.XtraCharts.ChartControl chrt, int offset)
    {
      chrt.ScaleLegendFonts(offset);
      chrt.ScaleGeneralFonts(offset);
    }

    /// <summary>
    /// ChartKeyUp calls this with +1 or -1 for Alt+Up and Alt+Down.
    /// </summary>
    public static void ScaleLegendFonts(this DevExpress.XtraCharts.ChartControl chrt, int offset)
    {
      var oldFont = chrt.Legend.Font;
      chrt.Legend.Font = new Font(oldFont.FontFamily,
                                  SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
    }

    /// <summary>
    /// Changes the same elements as the scaling overload by a fixed number of points; Ctrl+Up and
    /// Ctrl+Down call it with +1 and -1.
    /// </summary>
    public static void ScaleGeneralFonts(this DevExpress.XtraCharts.ChartControl chrt, int offset)
    {
      Font oldFont = null;
      foreach (ChartTitle title in chrt.Titles)
      {
        oldFont = title.Font;
        title.Font = new Font(oldFont.FontFamily,
                                        SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
      }

      foreach (Annotation annot in chrt.AnnotationRepository)
      {
        if (annot is TextAnnotation)
        {
          var ann = (TextAnnotation)annot;
          ann.Font = new Font(ann.Font.FontFamily,
                                        SafeFontSize(Convert.ToSingle(ann.Font.Size) + offset), ann.Font.Style);
        }
      }

      if (chrt.Diagram is XYDiagram)
      {
        XYDiagram diag = (XYDiagram)chrt.Diagram;
        oldFont = diag.AxisX.Label.Font;
        diag.AxisX.Label.Font = new Font(oldFont.FontFamily,
                                                    SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
        oldFont = diag.AxisX.Title.Font;
        diag.AxisX.Title.Font = new Font(oldFont.FontFamily,
                                                    SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
        oldFont = diag.AxisY.Label.Font;
        diag.AxisY.Label.Font = new Font(oldFont.FontFamily,
                                                    SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
        oldFont = diag.AxisY.Title.Font;
        diag.AxisY.Title.Font = new Font(oldFont.FontFamily,
                                                    SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);
      }
      else if (chrt.Diagram is SimpleDiagram)
      {
        foreach (Series serie in chrt.Series)
        {
          oldFont = serie.Label.Font;
          serie.Label.Font = new Font(oldFont.FontFamily,
                                          SafeFontSize(Convert.ToSingle(oldFont.Size) + offset), oldFont.Style);

        }
      }
    }

    #endregion

    #region Toolbar & Events
    /// <summary>
    /// Enables every extension with the default logo, no callbacks, and full screen turned off.
    /// </summary>
    public static void EnableChartExtensions(this DevExpress.XtraCharts.ChartControl oChrt)
    {
      oChrt.EnableChartExtensions(null, null, null, null, true);
    }

    /// <summary>
    /// Same defaults, with the file name callback passed on.
    /// </summary>
    public static void EnableChartExtensions(this DevExpress.XtraCharts.ChartControl oChrt, Func<string> fFileNameGetter)
    {
      oChrt.EnableChartExtensions(fFileNameGetter, null, null, null, true);
    }

    /// <summary>
    /// Installs the handlers, the buttons and the logo once per chart, and an existing TLB_STACK
    /// button marks a chart as already set up. The buttons are added only while the chart has a
    /// parent. A call made before the chart is placed on a form therefore leaves no marker, and a
    /// later call subscribes the handlers and adds the logo again.
    /// </summary>
    public static void EnableChartExtensions(this DevExpress.XtraCharts.ChartControl oChrt,
                                              Func<string> fFileNameGetter,
                                              Func<string, bool> fCancelTitleChangedHandler,
                                              Action<string> fTitleChangedHandler,
                                              Image logo,
                                              bool disableFullScreen)
    {
      // Options are reapplied on every call, even for charts already set up.
      oChrt.ApplyDefaultOptions();

      bool bFound = (oChrt.AnnotationRepository.GetElementByName(TLB_STACK) != null);

      if (!bFound)
      {
        oChrt.MouseClick += ChartClick;
        oChrt.KeyUp += ChartKeyUp;

        // The lambda captures this call's callbacks, so each chart keeps its own title handlers
        // and full-screen choice, while the click and key handlers are shared.
        oChrt.MouseDoubleClick += (sender, e) =>
        {
          ChartControl chrtTemp = sender as ChartControl;
          ChartHitInfo hitInfo = chrtTemp.CalcHitInfo(e.Location, true);
          CustomChartDoubleClick(chrtTemp, hitInfo, fCancelTitleChangedHandler, fTitleChangedHandler, disableFullScreen);
        };
        // Lets CalcHitInfo report the titles and annotations under the mouse at runtime.
        oChrt.RuntimeHitTesting = true;

        oChrt.SetupToolbarIconInteractions(fFileNameGetter);
        oChrt.EnableSOLVEREXLogos(logo);
      }
    }

    public static void ApplyDefaultOptions(this DevExpress.XtraCharts.ChartControl chrt)
    {
      chrt.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.True;
      chrt.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.True;
    }

    /// <summary>
    /// Creates one button docked at the top-right corner and moved left by its ordinal. With a
    /// 16-pixel-wide image the right indent is 1, 19 and 37 for ordinals 0, 1 and 2, which leaves 2
    /// pixels between buttons. Tag stores the chart so a click on the button can find its chart.
    /// </summary>
    private static ImageAnnotation CreateToolbarAnnotation(ChartControl oChrt, string name, Image image, int ordinal)
    {
      ImageAnnotation oAnnot = new ImageAnnotation
      {
        Tag = oChrt,
        BackColor = System.Drawing.Color.Transparent,
        Border = { Visibility = DevExpress.Utils.DefaultBoolean.True },
        ConnectorStyle = DevExpress.XtraCharts.AnnotationConnectorStyle.None,
        Image = { Image = image },
        Name = name,
        Padding = { Bottom = 0, Right = 0, Top = 0 },
        ShapeKind = DevExpress.XtraCharts.ShapeKind.Rectangle,
        ShapePosition = new FreePosition
        {
          DockCorner = DevExpress.XtraCharts.DockCorner.TopRight,
          InnerIndents = { Top = 3, Right = 1 + (ordinal * (image.Width + 2)) }
        }
      };

      oChrt.AnnotationRepository.Add(oAnnot);

      return oAnnot;
    }

    private static void SetupToolbarIconInteractions(this DevExpress.XtraCharts.ChartControl oChrt, Func<string> fFileNameGetter)
    {
      // Without a parent no buttons are added, so the TLB_STACK marker is missing as well.
      if (oChrt.Parent != null)
      {
        if (oChrt.AnnotationRepository.GetElementByName(TLB_STACK) == null)
        {
          CreateToolbarAnnotation(oChrt, TLB_STACK, Resources.Chart_Toolbar_Stack, 0);
          CreateToolbarAnnotation(oChrt, TLB_CLIP, Resources.Chart_Toolbar_Clipboard, 1);
          CreateToolbarAnnotation(oChrt, TLB_FILE, Resources.Chart_Toolbar_ToFile, 2);
        }
      }
    }


    /// <summary>
    /// Shows or hides the three buttons together; a button that is not there is skipped, so charts
    /// without a toolbar still export normally.
    /// </summary>
    internal static void SetToolbarVisibility(this DevExpress.XtraCharts.ChartControl oChrt, bool state)
    {
      Annotation aNote = oChrt.AnnotationRepository.GetElementByName(TLB_STACK) as Annotation;
      if (aNote != null)
        aNote.Visible = state;
      aNote = oChrt.AnnotationRepository.GetElementByName(TLB_CLIP) as Annotation;
      if (aNote != null)
        aNote.Visible = state;
      aNote = oChrt.AnnotationRepository.GetElementByName(TLB_FILE) as Annotation;
      if (aNote != null)
        aNote.Visible = state;
    }

    /// <summary>
    /// Ctrl is tested before Alt, so Ctrl+Alt+Up changes titles, annotations and axes rather than
    /// the legend.
    /// </summary>
    private static void ChartKeyUp(object sender, KeyEventArgs e)
    {
      ChartControl chrt = sender as ChartControl;
      if ((e.Control) && (e.KeyCode == System.Windows.Forms.Keys.Up))
      {
        chrt.ScaleGeneralFonts(1);
        e.Handled = true;
      }
      else if ((e.Control) && (e.KeyCode == System.Windows.Forms.Keys.Down))
      {
        chrt.ScaleGeneralFonts(-1);
        e.Handled = true;
      }
      else if ((e.Alt) && (e.KeyCode == System.Windows.Forms.Keys.Up))
      {
        chrt.ScaleLegendFonts(1);
        e.Handled = true;
      }
      else if ((e.Alt) && (e.KeyCode == System.Windows.Forms.Keys.Down))
      {
        chrt.ScaleLegendFonts(-1);
        e.Handled = true;
      }
    }

    /// <summary>
    /// Hit-tests the click and passes a hit on an annotation to HandleAnnotationClick; any
    /// exception, including one from the dialogs that follow, is swallowed here.
    /// </summary>
    private static void ChartClick(object sender, MouseEventArgs e)
    {
      ChartControl chrtClicked = sender as ChartControl;
      try
      {
        if (chrtClicked != null)
        {
          var hitInfo = chrtClicked.CalcHitInfo(e.Location, true);

          if (hitInfo.InAnnotation)
          {
            HandleAnnotationClick(hitInfo.Annotation);
          }
        }
      }
      catch (Exception) { }
    }

    /// <summary>
    /// Double-clicking a title offers to edit it. Double-clicking elsewhere on the chart opens the
    /// property window when Ctrl and Alt are held, and otherwise the full-screen view unless
    /// disableFullScreen is set. Exceptions are swallowed, as in ChartClick.
    /// </summary>
    private static void CustomChartDoubleClick(ChartControl chrt, ChartHitInfo hitInfo, Func<string, bool> fCancelTitleChangedHandler, Action<string> fTitleChangedHandler, bool disableFullScreen)
    {
      try
      {
        if (chrt != null)
        {
          if (hitInfo.InChartTitle)
          {
            DevExpress.XtraCharts.ChartTitle title = (DevExpress.XtraCharts.ChartTitle)hitInfo.HitObject;

            var prevTitleText = title.Text;

            // When the cancel callback returns true for the current text, no dialog opens and the
            // change handler gets the unchanged text.
            bool titleCancel = fCancelTitleChangedHandler != null && fCancelTitleChangedHandler(prevTitleText);

            if (!titleCancel)
            {
              using (var dlgTitle = new ChangeChartTitle())
              {
                dlgTitle.StartPosition = FormStartPosition.Manual;
                // Places the dialog at the point that was double-clicked, converted to screen
                // coordinates.
                dlgTitle.Location = chrt.PointToScreen(hitInfo.HitPoint);
                dlgTitle.TitleText = prevTitleText;

                if (dlgTitle.ShowDialog() == DialogResult.OK)
                {
                  var curTitleText = dlgTitle.TitleText;

                  // The chart title is not changed here; the new text only reaches
                  // fTitleChangedHandler, only when it differs, and an empty result is passed as
                  // null.
                  if (!prevTitleText.Equals(curTitleText))
                  {
                    if (string.IsNullOrEmpty(curTitleText))
                      fTitleChangedHandler?.Invoke(null);
                    else
                      fTitleChangedHandler?.Invoke(curTitleText);
                  }
                }
              }
            }
            else
            {
              fTitleChangedHandler?.Invoke(prevTitleText);
            }
          }
          else if (hitInfo.InChart)
          {
            // Reads the modifier keys held at the moment of the double-click.
            if ((Control.ModifierKeys.HasFlag(Keys.Control)) && (Control.ModifierKeys.HasFlag(Keys.Alt)))
            {
              chrt.ShowDevProperties();
            }
            else if (!disableFullScreen)
                 chrt.MaximizeChart();
          }
        }
      }
      catch (Exception) { }
    }

    /// <summary>
    /// Dispatches a button click using the chart stored in the annotation's Tag by
    /// CreateToolbarAnnotation; annotations with other names, such as the logo, fall through the
    /// switch untouched.
    /// </summary>
    private static void HandleAnnotationClick(Annotation annotation)
    {
      ChartControl oChrt = annotation.Tag as ChartControl;
      Image chrtImg = null;

      switch (annotation.Name)
      {
        // The stack button shows and hides the copy and save buttons by flipping their visibility.
        case TLB_STACK:
          Annotation annot1 = oChrt.AnnotationRepository.GetElementByName(TLB_CLIP) as Annotation;
          Annotation annot2 = oChrt.AnnotationRepository.GetElementByName(TLB_FILE) as Annotation;
          if (annot1 != null)
            annot1.Visible = !annot1.Visible;
          if (annot2 != null)
            annot2.Visible = !annot2.Visible;
          break;
        case TLB_CLIP:
          // An empty Size makes GetChartVectorImage ask for the size first; passing true to
          // SetDataObject keeps the bitmap on the clipboard after the program exits.
          chrtImg = oChrt.GetChartVectorImage(new Size());
          if (chrtImg != null)
          {
            Clipboard.SetDataObject(chrtImg, true);
            chrtImg.Dispose();
          }
          break;
        case TLB_FILE:
          string suggestedName = null;
          string titleText = oChrt.Titles.Count > 0 ? oChrt.Titles[0].Text : string.Empty;
          // For a title "Sales" the suggested name is "Sales_" followed by the current year, month
          // and day as digits; a chart without titles gets a name that starts with the underscore.
          suggestedName = $"{titleText}_{DateTime.Now.ToString("yyyyMMdd")}";
          chrtImg = oChrt.GetChartVectorImage(new Size());
          if (chrtImg != null)
            Imaging.SaveImageWithDialog(chrtImg, suggestedName);
          break;
      }
    }

    /// <summary>
    /// Adds the logo annotation, using the built-in resource image when no logo is given, and sets
    /// the top margin of XY and Gantt diagrams to 20 to make room for it. A new logo annotation is
    /// added on every call.
    /// </summary>
    public static void EnableSOLVEREXLogos(this ChartControl oChrt, Image logo = null)
    {
      ImageAnnotation labelAnnotation1 = new ImageAnnotation
      {
        AnchorPoint = new ChartAnchorPoint(),
        BackColor = System.Drawing.Color.Transparent,
        Border = { Visibility = DevExpress.Utils.DefaultBoolean.True },
        ConnectorStyle = AnnotationConnectorStyle.None,
        Name = LOGO_ANNOT,
        Padding = { Bottom = 0, Right = 0, Top = 0 },
        ShapeKind = DevExpress.XtraCharts.ShapeKind.Rectangle,
        ShapePosition = new FreePosition
        {
          InnerIndents = { Left = 0, Top = 5 }
        }
      };
      if (logo == null)
        labelAnnotation1.Image.Image = Resources.ChartLogo;
      else
        labelAnnotation1.Image.Image = logo;

      if (oChrt.Diagram is DevExpress.XtraCharts.XYDiagram)
      {
        DevExpress.XtraCharts.XYDiagram diagram = (DevExpress.XtraCharts.XYDiagram)oChrt.Diagram;

        diagram.Margins.Top = 20;
      }
      else if (oChrt.Diagram is DevExpress.XtraCharts.GanttDiagram)
      {
        DevExpress.XtraCharts.GanttDiagram diagram = (DevExpress.XtraCharts.GanttDiagram)oChrt.Diagram;
        diagram.Margins.Top = 20;
      }


      oChrt.AnnotationRepository.Add(labelAnnotation1);
    }
    #endregion
    #endregion
  }

  /// <summary>
  /// Tool window with a property grid bound directly to the chart, so edits in the grid change the
  /// live chart.
  /// </summary>
  public class ChartProperties : Form
  {
    internal System.Windows.Forms.PropertyGrid propertyGrid;
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// The grid edits the chart passed in; the window does not dispose it.
    /// </summary>
    public ChartProperties(DevExpress.XtraCharts.ChartControl chart)
    {
      InitializeComponent();
      propertyGrid.SelectedObject = chart;
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.propertyGrid = new System.Windows.Forms.PropertyGrid();
      this.SuspendLayout();
      // 
      // propertyGrid
      // 
      this.propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
      this.propertyGrid.LineColor = System.Drawing.SystemColors.ControlDark;
      this.propertyGrid.Location = new System.Drawing.Point(0, 0);
      this.propertyGrid.Name = "propertyGrid";
      this.propertyGrid.Size = new System.Drawing.Size(284, 543);
      this.propertyGrid.TabIndex = 1;
      // 
      // ChartProperties
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(284, 543);
      this.Controls.Add(this.propertyGrid);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
      this.Name = "ChartProperties";
      this.Text = "Development Chart Properties";
      this.ResumeLayout(false);

    }
    #endregion
  }

}
