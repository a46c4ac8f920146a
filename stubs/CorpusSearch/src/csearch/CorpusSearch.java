/*
 * Stand-in for the external CorpusSearch Java program, which cannot be had here. It is written
 * only from what the main program sends it (modMain.CorpusSearchRun.vb ExecuteQueriesCsearchFast) and reads
 * back (modConv.vb OutToXml): it is not the original program and holds only what that use needs.
 *
 * Command line:
 *   java -classpath <folder with these classes> csearch/CorpusSearch <query file> <input>... -out <output>
 *
 * Query file: "key: value" lines, comments between slash-star and star-slash. Keys:
 *   node: <label pattern>          the boundary nodes; each one is searched on its own
 *   query: <condition>             may run over several lines
 *   define: <file>                 definitions, "name: pattern" a line, used as labels
 *   ignore_nodes: <label pattern>  nodes and words left out of the search
 *                                  (default ID|CODE|COMMENT|\**)
 *   add_to_ignore: <label pattern> more nodes and words left out, besides those of ignore_nodes
 *   print_complement: t|f          also write <output without .out>.cmp with the trees that miss
 *   print_indices: t|f             print the node numbers in the output trees
 *   remove_nodes: t|f              accepted; the output trees are always printed whole
 * Conditions: (A iDominates B), (A Dominates B), (A iPrecedes B), (A Precedes B),
 * (A HasSister B), (A exists), joined by AND, OR, NOT and brackets (Query.java).
 *
 * Output: a preface comment, then for every tree with one or more hits a quote (its words)
 * between slash-tilde-star and star-tilde-slash, a comment with one line per boundary node that
 * matched ("<n> <label>:  <n> <label>, ..." listing the nodes that took part) and the tree
 * itself, and at the end a footer comment with the counts.
 */
package csearch;

import java.io.File;
import java.io.IOException;
import java.nio.charset.StandardCharsets;
import java.nio.file.Files;
import java.util.ArrayList;
import java.util.HashMap;
import java.util.LinkedHashMap;
import java.util.List;
import java.util.Map;
import java.util.regex.Matcher;
import java.util.regex.Pattern;

public final class CorpusSearch {
    static final String EOL = "\r\n";
    private static final Pattern KEY = Pattern.compile("^\\s*([A-Za-z_]+)\\s*:(.*)$");
    private static final Pattern COMMENT = Pattern.compile("/\\*.*?\\*/", Pattern.DOTALL);

    private final Map<String, String> opts = new LinkedHashMap<>();
    private final Map<String, String> defs = new HashMap<>();
    private Query.Label lblNode;
    private Query.Label lblIgnore;
    private Query query;
    private boolean bIndices;
    private boolean bComplement;
    private int intHits;
    private int intTokens;
    private int intTotal;

    public static void main(String[] args) {
        String strQuery = null;
        String strOut = null;
        List<String> lstInput = new ArrayList<>();
        for (int i = 0; i < args.length; i++) {
            if (args[i].equals("-out") && i + 1 < args.length) {
                strOut = args[++i];
            } else if (strQuery == null) {
                strQuery = args[i];
            } else {
                lstInput.add(args[i]);
            }
        }
        if (strQuery == null || lstInput.isEmpty() || strOut == null) {
            System.err.println("usage: java csearch/CorpusSearch <query file> <input>... -out <output>");
            System.exit(2);
        }
        File filOut = local(strOut);
        File filCmp = new File(filOut.getPath().replaceFirst("(?i)\\.out$", "") + ".cmp");
        try {
            // An old output must not pass for the result of this run
            Files.deleteIfExists(filOut.toPath());
            CorpusSearch cs = new CorpusSearch();
            cs.readQuery(local(strQuery));
            if (cs.bComplement) Files.deleteIfExists(filCmp.toPath());
            StringBuilder sbOut = new StringBuilder();
            StringBuilder sbCmp = new StringBuilder();
            cs.preface(sbOut, strQuery, lstInput);
            for (String strIn : lstInput) {
                File f = local(strIn);
                for (Node tree : Node.readAll(readRaw(f), f.getPath())) cs.token(tree, sbOut, sbCmp);
            }
            cs.footer(sbOut, lstInput);
            // Bytes pass through unchanged: files are read and written as ISO-8859-1
            Files.write(filOut.toPath(), sbOut.toString().getBytes(StandardCharsets.ISO_8859_1));
            if (cs.bComplement) Files.write(filCmp.toPath(), sbCmp.toString().getBytes(StandardCharsets.ISO_8859_1));
        } catch (IOException | RuntimeException ex) {
            System.err.println("CorpusSearch stand-in error: " + ex.getMessage());
            System.exit(1);
        }
    }

    /** A path as given, or with "\" read as "/" when only that form exists on this system. */
    private static File local(String strPath) {
        File f = new File(strPath);
        if (File.separatorChar == '/' && strPath.indexOf('\\') >= 0) {
            File g = new File(strPath.replace('\\', '/'));
            if (!f.exists() && (g.exists() || g.getParentFile() == null || g.getParentFile().isDirectory())) return g;
        }
        return f;
    }

    /** The bytes of a file as ISO-8859-1 text, so that they are written back unchanged. */
    private static String readRaw(File f) throws IOException {
        if (!f.isFile()) throw new IOException("file not found: " + f.getPath());
        return new String(Files.readAllBytes(f.toPath()), StandardCharsets.ISO_8859_1);
    }

    /** A query or definitions file without its UTF-8 byte order mark and comments. */
    private static String read(File f) throws IOException {
        String s = readRaw(f);
        if (s.startsWith("\u00EF\u00BB\u00BF")) s = s.substring(3);
        return COMMENT.matcher(s).replaceAll(" ");
    }

    // ---------------------------------------------------------------------------------------
    // Query file

    private void readQuery(File filQuery) throws IOException {
        String strKey = null;
        for (String line : read(filQuery).split("\\r?\\n|\\r")) {
            Matcher m = KEY.matcher(line);
            if (m.matches()) {
                strKey = m.group(1).toLowerCase();
                if (strKey.equals("define")) {
                    readDefinitions(filQuery, m.group(2).trim());
                } else if (opts.containsKey(strKey)) {
                    throw new IllegalArgumentException("option [" + strKey + "] given twice in " + filQuery.getPath());
                } else {
                    opts.put(strKey, m.group(2).trim());
                }
            } else if (!line.trim().isEmpty()) {
                // A line without a key continues the value before it
                if (strKey == null || strKey.equals("define")) {
                    throw new IllegalArgumentException("cannot read line [" + line.trim() + "] of " + filQuery.getPath());
                }
                opts.put(strKey, opts.get(strKey) + " " + line.trim());
            }
        }
        for (String k : opts.keySet()) {
            switch (k) {
                case "node":
                case "query":
                case "ignore_nodes":
                case "add_to_ignore":
                case "print_complement":
                case "print_indices":
                case "remove_nodes":
                    break;
                default:
                    throw new IllegalArgumentException("option [" + k + "] is not supported");
            }
        }
        if (!opts.containsKey("node")) throw new IllegalArgumentException("the query file has no node: line");
        if (!opts.containsKey("query")) throw new IllegalArgumentException("the query file has no query: line");
        lblNode = new Query.Label(opts.get("node"), defs);
        lblIgnore = new Query.Label(opts.getOrDefault("ignore_nodes", "ID|CODE|COMMENT|\\**")
                + (opts.containsKey("add_to_ignore") ? "|" + opts.get("add_to_ignore") : ""), defs);
        query = new Query(opts.get("query"), defs);
        bIndices = flag("print_indices");
        bComplement = flag("print_complement");
    }

    private boolean flag(String k) {
        String v = opts.getOrDefault(k, "f").toLowerCase();
        return v.startsWith("t") || v.startsWith("y");
    }

    /** Reads "name: pattern" lines; a relative name is looked for beside the query file first. */
    private void readDefinitions(File filQuery, String strName) throws IOException {
        File f = local(strName);
        if (!f.isAbsolute()) {
            File g = new File(filQuery.getAbsoluteFile().getParentFile(), f.getPath());
            if (g.isFile()) f = g;
        }
        for (String line : read(f).split("\\r?\\n|\\r")) {
            Matcher m = KEY.matcher(line);
            if (m.matches()) defs.put(m.group(1), m.group(2).trim());
        }
    }

    // ---------------------------------------------------------------------------------------
    // Searching and output

    private void token(Node tree, StringBuilder sbOut, StringBuilder sbCmp) {
        intTotal++;
        List<Node> all = new ArrayList<>();
        tree.preorder(all);
        // Number the nodes, mark the ignored ones and give each node its span of visible words
        int intWord = 0;
        for (int i = 0; i < all.size(); i++) {
            Node n = all.get(i);
            n.num = i;
            n.ignored = n.parent != null && (n.parent.ignored || lblIgnore.matches(n));
            if (n.isWord() && !n.ignored) {
                for (Node p = n; p != null; p = p.parent) {
                    if (p.first < 0) p.first = intWord;
                    p.last = intWord;
                }
                intWord++;
            }
        }
        // Every boundary node is searched, without the inside of boundary nodes below it
        StringBuilder sbHits = new StringBuilder();
        for (Node b : all) {
            if (b.isWord() || b.ignored || !lblNode.matches(b)) continue;
            List<Node> dom = new ArrayList<>();
            domain(b, b, dom);
            List<Node> found = query.search(new Query.Domain(dom));
            if (found == null) continue;
            intHits++;
            sbHits.append(b.show()).append(":  ").append(b.show());
            for (Node n : found) if (n != b) sbHits.append(", ").append(n.show());
            sbHits.append(EOL);
        }
        if (sbHits.length() == 0) {
            sbCmp.append(tree.print(false)).append(EOL).append(EOL);
            return;
        }
        intTokens++;
        List<String> words = new ArrayList<>();
        tree.words(words);
        sbOut.append("/~*").append(EOL).append(String.join(" ", words)).append(EOL);
        String strId = tree.id();
        if (strId != null) sbOut.append("(ID ").append(strId).append(")").append(EOL);
        sbOut.append("*~/").append(EOL);
        sbOut.append("/*").append(EOL).append(sbHits).append("*/").append(EOL);
        sbOut.append(tree.print(bIndices)).append(EOL).append(EOL);
    }

    private void domain(Node n, Node b, List<Node> out) {
        if (n.ignored) return;
        out.add(n);
        if (n != b && !n.isWord() && lblNode.matches(n)) return;
        for (Node k : n.kids) domain(k, b, out);
    }

    private void preface(StringBuilder sb, String strQuery, List<String> lstInput) {
        sb.append("/*").append(EOL).append("PREFACE").append(EOL);
        sb.append("  query file  ").append(strQuery).append(EOL);
        for (String s : lstInput) sb.append("  input file  ").append(s).append(EOL);
        for (Map.Entry<String, String> e : opts.entrySet()) {
            sb.append("  ").append(e.getKey()).append("  ").append(e.getValue()).append(EOL);
        }
        sb.append("*/").append(EOL).append(EOL);
    }

    private void footer(StringBuilder sb, List<String> lstInput) {
        sb.append("/*").append(EOL).append("FOOTER").append(EOL);
        sb.append("  source files  ").append(String.join(" ", lstInput)).append(EOL);
        sb.append("  hits  ").append(intHits).append(EOL);
        sb.append("  tokens  ").append(intTokens).append(EOL);
        sb.append("  total  ").append(intTotal).append(EOL);
        sb.append("*/").append(EOL);
    }
}
