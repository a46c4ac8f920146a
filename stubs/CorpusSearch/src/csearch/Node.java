/*
 * Part of the small stand-in for the external CorpusSearch Java program (see CorpusSearch.java).
 * Node is one node of a labelled-bracketing (.psd) tree: a labelled node, an unlabelled wrapper
 * "( (IP-MAT ...) (ID ...))", or a word. It also reads trees from text and prints them back.
 */
package csearch;

import java.util.ArrayList;
import java.util.List;

final class Node {
    /** Label of a labelled node, "" for an unlabelled wrapper, null for a word. */
    String label;
    /** Text of a word node, null otherwise. */
    String word;
    Node parent;
    final List<Node> kids = new ArrayList<>();
    /** Number of the node in preorder within its tree (the root is 0). */
    int num;
    /** First and last position of the visible words the node covers (-1 when it covers none). */
    int first = -1;
    int last = -1;
    /** True when the node or one of its ancestors matches the ignore pattern. */
    boolean ignored;

    boolean isWord() {
        return word != null;
    }

    /** The text shown for this node in a hit list. */
    String show() {
        if (isWord()) return num + " " + word.replace("(", "-LRB-").replace(")", "-RRB-");
        return num + " " + (label.isEmpty() ? "$ROOT" : label);
    }

    /** Returns the word of the first node labelled ID, or null. */
    String id() {
        if (!isWord() && "ID".equals(label) && kids.size() == 1 && kids.get(0).isWord()) return kids.get(0).word;
        for (Node k : kids) {
            String s = k.id();
            if (s != null) return s;
        }
        return null;
    }

    /** Adds the visible words below this node, except the ID, to the list. */
    void words(List<String> out) {
        if (ignored || "ID".equals(label)) return;
        if (isWord()) out.add(word);
        for (Node k : kids) k.words(out);
    }

    /** Collects this node and its descendants in preorder. */
    void preorder(List<Node> out) {
        out.add(this);
        for (Node k : kids) k.preorder(out);
    }

    // ---------------------------------------------------------------------------------------
    // Reading

    /**
     * Reads every tree of a bracketed text. Outside the trees, comments between slash-star and
     * star-slash, quotes between slash-tilde-star and star-tilde-slash, and any other text are
     * skipped. A number right after "(" and before a label is taken as a printed node index.
     */
    static List<Node> readAll(String text, String name) {
        List<Node> trees = new ArrayList<>();
        int n = text.length();
        int i = 0;
        while (i < n) {
            char c = text.charAt(i);
            if (text.startsWith("/~*", i)) {
                int e = text.indexOf("*~/", i + 3);
                i = e < 0 ? n : e + 3;
            } else if (text.startsWith("/*", i)) {
                int e = text.indexOf("*/", i + 2);
                i = e < 0 ? n : e + 2;
            } else if (c == '(') {
                int[] pos = {i};
                List<String> toks = tokens(text, pos, name);
                i = pos[0];
                int[] k = {0};
                trees.add(parse(toks, k));
            } else {
                i++;
            }
        }
        return trees;
    }

    /** Cuts one balanced tree, starting at "(" at pos[0], into "(", ")" and atoms. */
    private static List<String> tokens(String text, int[] pos, String name) {
        List<String> toks = new ArrayList<>();
        int depth = 0;
        int i = pos[0];
        int n = text.length();
        while (i < n) {
            char c = text.charAt(i);
            if (c == '(' || c == ')') {
                toks.add(String.valueOf(c));
                depth += c == '(' ? 1 : -1;
                i++;
                if (depth == 0) {
                    pos[0] = i;
                    return toks;
                }
            } else if (Character.isWhitespace(c)) {
                i++;
            } else {
                int s = i;
                while (i < n && "() \t\r\n\f".indexOf(text.charAt(i)) < 0) i++;
                toks.add(text.substring(s, i));
            }
        }
        throw new IllegalArgumentException("unbalanced brackets at the end of " + name);
    }

    private static boolean isAtom(String t) {
        return t != null && !t.equals("(") && !t.equals(")");
    }

    private static boolean isNumber(String t) {
        if (!isAtom(t) || t.isEmpty()) return false;
        for (int i = 0; i < t.length(); i++) if (!Character.isDigit(t.charAt(i))) return false;
        return true;
    }

    /** Parses the node that starts at the "(" at k[0]. */
    private static Node parse(List<String> toks, int[] k) {
        Node nd = new Node();
        k[0]++;
        String a = at(toks, k[0]);
        String b = at(toks, k[0] + 1);
        // "(3 PRO he)" or "(2 NP-SBJ (" or "(0 (": a printed index comes before the label
        if (isNumber(a) && (b.equals("(") || (isAtom(b) && !at(toks, k[0] + 2).equals(")")))) {
            k[0]++;
            a = b;
        }
        if (isAtom(a)) {
            nd.label = a;
            k[0]++;
        } else {
            nd.label = "";
        }
        while (k[0] < toks.size() && !toks.get(k[0]).equals(")")) {
            String t = toks.get(k[0]);
            Node kid;
            if (t.equals("(")) {
                kid = parse(toks, k);
            } else {
                kid = new Node();
                kid.word = t;
                k[0]++;
            }
            kid.parent = nd;
            nd.kids.add(kid);
        }
        k[0]++;
        return nd;
    }

    private static String at(List<String> toks, int i) {
        return i < toks.size() ? toks.get(i) : ")";
    }

    // ---------------------------------------------------------------------------------------
    // Printing

    /** Prints the tree in the usual indented layout, with node numbers when bIndex is true. */
    String print(boolean bIndex) {
        StringBuilder sb = new StringBuilder();
        print(sb, bIndex);
        return sb.toString();
    }

    /** The column at which the next character of sb will stand. */
    private static int column(StringBuilder sb) {
        return sb.length() - (sb.lastIndexOf("\n") + 1);
    }

    private void print(StringBuilder sb, boolean bIndex) {
        if (isWord()) {
            sb.append(word);
            return;
        }
        sb.append('(');
        if (bIndex) sb.append(num);
        if (!label.isEmpty()) sb.append(bIndex ? " " : "").append(label);
        // A node whose children are all words or one-word nodes stays on one line
        boolean bFlat = true;
        for (Node k : kids) if (!k.isWord() && !k.isPreterminal()) bFlat = false;
        int kidCol = 0;
        for (int i = 0; i < kids.size(); i++) {
            if (i == 0 || bFlat) {
                sb.append(' ');
                if (i == 0) kidCol = column(sb);
            } else {
                sb.append(CorpusSearch.EOL);
                for (int j = 0; j < kidCol; j++) sb.append(' ');
            }
            kids.get(i).print(sb, bIndex);
        }
        sb.append(')');
    }

    private boolean isPreterminal() {
        return !isWord() && kids.size() == 1 && kids.get(0).isWord();
    }
}
