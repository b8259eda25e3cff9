/*
 * Lists the file types an enclosure's MimeType can take, each member named as a lowercase file
 * extension.
 */
namespace JaldaRa.RssElements
{
    public enum RssMimeTypes {
        /// <summary>
        /// Numbering starts at 1, so the default value 0 matches no named member; each later member
        /// is one more than the member before it.
        /// </summary>
        ai = 1, aif, aifc, aiff, asc, atom, au, avi, bcpio, bin, bmp, cdf, cgm,
        /// <summary>
        /// The @ lets the C# keyword serve as a name; the member is still called class.
        /// </summary>
        @class, cpio, cpt, csh, css, dcr, dif, dir, djv, djvu, dll, dmg, dms,
        doc, dtd, dv, dvi, dxr, eps, etx, exe, ez, gif, gram, grxml, gtar,
        hdf, hqx, htm, html, ice, ico, ics, ief, ifb, iges, igs, jnlp, jp2, jpe, jpeg,
        jpg, js, kar, latex, lha, lzh, m3u, m4a, m4b, m4p, m4u, m4v, mac, man, mathml, me,
        mesh, mid, midi, mif, mov, movie, mp2, mp3, mp4, mpe, mpeg, mpg, mpga, ms,
        msh, mxu, nc, oda, ogg, pbm, pct, pdb, pdf, pgm, pgn, pic, pict, png, pnm, pnt, pntg,
        ppm, ppt, ps, qt, qti, qtif, ra, ram, ras, rdf, rgb, rm, roff, rtf, rtx, sgm, sgml, sh,
        shar, silo, sit, skd, skm, skp, skt, smi, smil, snd, so, spl, src, sv4cpio,
        sv4crc, svg, swf, t, tar, tcl, tex, texi, texinfo, tif, tiff, tr, tsv, txt, ustar, vcd,
        vrml, vxml, wav, wbmp, wbmxl, wml, wmlc, wmls, wmlsc, wrl, xbm, xht, xhtml, xls,
        xml, xpm, xsl, xslt, xul, xwd, xyz, zip
    }
}
