// Stand-in for ceTe.DynamicPDF (commercial PDF library, not to be had): Document, Page and PageElement, drawn
// with PDFsharp 6.2.4. No licence key is accepted, so every page carries a small evaluation mark.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace ceTe.DynamicPDF
{
    public class Document
    {
        public string Title { get; set; }
        public string Author { get; set; }
        public string Creator { get; set; }
        public List<Page> Pages { get; } = new List<Page>();
        public ViewerPreferences ViewerPreferences { get; } = new ViewerPreferences();

        // There is no key to check against: no key is accepted, and documents stay unlicensed.
        public static bool AddLicense(string licenseKey) => false;

        public void Draw(string filePath)
        {
            var pdf = new PdfDocument();
            pdf.Info.Title = Title ?? "";
            pdf.Info.Author = Author ?? "";
            pdf.Info.Creator = Creator ?? "";
            pdf.ViewerPreferences.CenterWindow = ViewerPreferences.CenterWindow;
            foreach (Page page in Pages)
            {
                PdfPage pp = pdf.AddPage();
                pp.Width = XUnit.FromPoint(page.Dimensions.Width);
                pp.Height = XUnit.FromPoint(page.Dimensions.Height);
                using (XGraphics g = XGraphics.FromPdfPage(pp))
                {
                    g.DrawString("Evaluation copy - no licence", Font.Helvetica.X(6), XBrushes.Gray, 4, page.Dimensions.Height - 4);
                    RectangleF body = page.Dimensions.Body;
                    g.TranslateTransform(body.X, body.Y);
                    foreach (PageElement e in page.Elements) e.Draw(g);
                }
            }
            pdf.Save(filePath);
        }
    }

    public class ViewerPreferences
    {
        public bool CenterWindow { get; set; }
    }

    public class Page
    {
        public Page() { Elements = new PageElementList(this); }
        public PageDimensions Dimensions { get; } = new PageDimensions();
        public PageElementList Elements { get; }
    }

    // US Letter, portrait, 50 pt margins until SetMargins is called.
    public class PageDimensions
    {
        public float Width { get; set; } = 612;
        public float Height { get; set; } = 792;
        float topBottom = 50, leftRight = 50;
        public void SetMargins(float topBottom, float leftRight) { this.topBottom = topBottom; this.leftRight = leftRight; }
        public RectangleF Body => new RectangleF(leftRight, topBottom, Width - 2 * leftRight, Height - 2 * topBottom);
    }

    public abstract class PageElement
    {
        internal Page page; // the page the element was added to, if any
        internal abstract void Draw(XGraphics g);
    }

    public class PageElementList : Collection<PageElement>
    {
        readonly Page owner;
        internal PageElementList(Page owner) { this.owner = owner; }
        protected override void InsertItem(int index, PageElement item) { item.page = owner; base.InsertItem(index, item); }
    }
}
