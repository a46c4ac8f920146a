/*
 * Part of the small stand-in for the external CorpusSearch Java program (see CorpusSearch.java).
 * Query holds one parsed search: label patterns, the conditions
 * (A iDominates B), (A Dominates B), (A iPrecedes B), (A Precedes B), (A HasSister B),
 * (A exists), joined by AND, OR, NOT and brackets, and their evaluation on one search domain.
 * The same argument text in two conditions stands for the same node.
 */
package csearch;

import java.util.ArrayList;
import java.util.HashMap;
import java.util.LinkedHashSet;
import java.util.List;
import java.util.Map;
import java.util.regex.Matcher;
import java.util.regex.Pattern;

final class Query {

    // ---------------------------------------------------------------------------------------
    // Label patterns

    /**
     * A label pattern: alternatives split by "|", "*" for any run of characters, "\" to take the
     * next character literally, a leading "!" to negate, "$ROOT" for the root of a tree. A name
     * from the definitions stands for its pattern. Without wildcards "NP-SBJ" also matches
     * "NP-SBJ-1" and "NP-SBJ=2" (a trailing index is dropped when the whole label fails).
     */
    static final class Label {
        private static final Pattern INDEX = Pattern.compile("^(.+?)(?:[-=][0-9]+)+$");
        final String text;
        private boolean bNeg;
        private boolean bRoot;
        private final List<Pattern> alts = new ArrayList<>();

        Label(String strText, Map<String, String> defs) {
            text = strText;
            String body = strText;
            if (body.startsWith("!")) {
                bNeg = true;
                body = body.substring(1);
            }
            if (defs.containsKey(body)) body = defs.get(body);
            if (body.startsWith("!")) {
                bNeg = !bNeg;
                body = body.substring(1);
            }
            if (body.equals("$ROOT")) {
                bRoot = true;
                return;
            }
            for (String alt : split(body)) {
                if (defs.containsKey(alt)) {
                    for (String sub : split(defs.get(alt))) alts.add(glob(sub));
                } else {
                    alts.add(glob(alt));
                }
            }
            if (alts.isEmpty()) throw new IllegalArgumentException("empty label pattern [" + strText + "]");
        }

        /** Splits on "|" that is not escaped by "\". */
        private static List<String> split(String s) {
            List<String> out = new ArrayList<>();
            StringBuilder cur = new StringBuilder();
            for (int i = 0; i < s.length(); i++) {
                char c = s.charAt(i);
                if (c == '\\' && i + 1 < s.length()) {
                    cur.append(c).append(s.charAt(++i));
                } else if (c == '|') {
                    if (cur.length() > 0) out.add(cur.toString());
                    cur.setLength(0);
                } else {
                    cur.append(c);
                }
            }
            if (cur.length() > 0) out.add(cur.toString());
            return out;
        }

        private static Pattern glob(String s) {
            StringBuilder re = new StringBuilder();
            for (int i = 0; i < s.length(); i++) {
                char c = s.charAt(i);
                if (c == '\\' && i + 1 < s.length()) {
                    re.append(Pattern.quote(String.valueOf(s.charAt(++i))));
                } else if (c == '*') {
                    re.append(".*");
                } else {
                    re.append(Pattern.quote(String.valueOf(c)));
                }
            }
            return Pattern.compile(re.toString(), Pattern.DOTALL);
        }

        boolean matches(Node nd) {
            if (bRoot) return nd.parent == null;
            String s = nd.isWord() ? nd.word : nd.label;
            if (s.isEmpty()) return false;
            boolean bHit = any(s);
            if (!bHit && !nd.isWord()) {
                Matcher m = INDEX.matcher(s);
                if (m.matches()) bHit = any(m.group(1));
            }
            return bHit != bNeg;
        }

        private boolean any(String s) {
            for (Pattern p : alts) if (p.matcher(s).matches()) return true;
            return false;
        }
    }

    // ---------------------------------------------------------------------------------------
    // Expressions

    /** A binding of argument texts to nodes. */
    private static final class Binding extends HashMap<String, Node> {
        private static final long serialVersionUID = 1L;

        Binding() {
        }

        Binding(Binding b) {
            super(b);
        }
    }

    private interface Expr {
        List<Binding> eval(List<Binding> in, Domain d);
    }

    private enum Rel { IDOM, DOM, IPREC, PREC, SISTER }

    /** The nodes one boundary node searches, with the candidates per argument. */
    static final class Domain {
        final List<Node> nodes;
        private final Map<String, List<Node>> cands = new HashMap<>();

        Domain(List<Node> lstNodes) {
            nodes = lstNodes;
        }

        List<Node> candidates(Label l) {
            return cands.computeIfAbsent(l.text, k -> {
                List<Node> out = new ArrayList<>();
                for (Node n : nodes) if (l.matches(n)) out.add(n);
                return out;
            });
        }
    }

    private static final class Exists implements Expr {
        final Label a;

        Exists(Label lA) {
            a = lA;
        }

        public List<Binding> eval(List<Binding> in, Domain d) {
            List<Binding> out = new ArrayList<>();
            for (Binding b : in) {
                Node x = b.get(a.text);
                if (x != null) {
                    out.add(b);
                    continue;
                }
                for (Node n : d.candidates(a)) {
                    Binding e = new Binding(b);
                    e.put(a.text, n);
                    out.add(e);
                }
            }
            return out;
        }
    }

    private static final class Cond implements Expr {
        final Label a;
        final Rel rel;
        final Label b;

        Cond(Label lA, Rel r, Label lB) {
            a = lA;
            rel = r;
            b = lB;
        }

        public List<Binding> eval(List<Binding> in, Domain d) {
            List<Binding> out = new ArrayList<>();
            for (Binding bd : in) {
                Node bx = bd.get(a.text);
                List<Node> xs = bx != null ? List.of(bx) : d.candidates(a);
                for (Node x : xs) {
                    Binding e = new Binding(bd);
                    e.put(a.text, x);
                    Node by = e.get(b.text);
                    List<Node> ys = by != null ? List.of(by) : d.candidates(b);
                    for (Node y : ys) {
                        if (!holds(x, y)) continue;
                        Binding f = new Binding(e);
                        f.put(b.text, y);
                        out.add(f);
                    }
                }
            }
            return out;
        }

        private boolean holds(Node x, Node y) {
            switch (rel) {
                case IDOM:
                    return y.parent == x;
                case DOM:
                    for (Node p = y.parent; p != null; p = p.parent) if (p == x) return true;
                    return false;
                case IPREC:
                    return x.last >= 0 && y.first >= 0 && x.last + 1 == y.first;
                case PREC:
                    return x.last >= 0 && y.first >= 0 && x.last < y.first;
                default:
                    return x != y && x.parent != null && x.parent == y.parent;
            }
        }
    }

    private static final class Not implements Expr {
        final Expr inner;

        Not(Expr e) {
            inner = e;
        }

        /** Keeps the bindings for which the inner expression finds nothing. */
        public List<Binding> eval(List<Binding> in, Domain d) {
            List<Binding> out = new ArrayList<>();
            for (Binding b : in) if (inner.eval(List.of(b), d).isEmpty()) out.add(b);
            return out;
        }
    }

    private static final class And implements Expr {
        final List<Expr> parts = new ArrayList<>();

        /** Positive parts bind first, so a NOT part sees the nodes they chose. */
        public List<Binding> eval(List<Binding> in, Domain d) {
            List<Binding> cur = in;
            for (Expr e : parts) if (!(e instanceof Not)) cur = unique(e.eval(cur, d));
            for (Expr e : parts) if (e instanceof Not) cur = e.eval(cur, d);
            return cur;
        }
    }

    private static final class Or implements Expr {
        final List<Expr> parts = new ArrayList<>();

        public List<Binding> eval(List<Binding> in, Domain d) {
            List<Binding> out = new ArrayList<>();
            for (Expr e : parts) out.addAll(e.eval(in, d));
            return unique(out);
        }
    }

    private static List<Binding> unique(List<Binding> l) {
        return new ArrayList<>(new LinkedHashSet<>(l));
    }

    // ---------------------------------------------------------------------------------------
    // Parsing

    private final Expr root;
    private final List<String> toks = new ArrayList<>();
    private int pos;
    private final Map<String, String> defs;

    /** Parses the text after "query:". */
    Query(String text, Map<String, String> mapDefs) {
        defs = mapDefs;
        Matcher m = Pattern.compile("[()]|[^()\\s]+").matcher(text);
        while (m.find()) toks.add(m.group());
        root = parseOr();
        if (pos < toks.size()) throw err("unexpected [" + toks.get(pos) + "]");
    }

    private IllegalArgumentException err(String msg) {
        return new IllegalArgumentException("query: " + msg);
    }

    private String peek() {
        return pos < toks.size() ? toks.get(pos) : "";
    }

    private String next() {
        if (pos >= toks.size()) throw err("unexpected end of the query");
        return toks.get(pos++);
    }

    private void expect(String t) {
        String s = next();
        if (!s.equals(t)) throw err("expected [" + t + "] but found [" + s + "]");
    }

    private Expr parseOr() {
        Expr e = parseAnd();
        if (!peek().equalsIgnoreCase("OR")) return e;
        Or o = new Or();
        o.parts.add(e);
        while (peek().equalsIgnoreCase("OR")) {
            pos++;
            o.parts.add(parseAnd());
        }
        return o;
    }

    private Expr parseAnd() {
        Expr e = parseUnary();
        if (!peek().equalsIgnoreCase("AND")) return e;
        And a = new And();
        a.parts.add(e);
        while (peek().equalsIgnoreCase("AND")) {
            pos++;
            a.parts.add(parseUnary());
        }
        return a;
    }

    private Expr parseUnary() {
        if (peek().equalsIgnoreCase("NOT")) {
            pos++;
            return new Not(parseUnary());
        }
        expect("(");
        if (peek().equals("(") || peek().equalsIgnoreCase("NOT")) {
            Expr e = parseOr();
            expect(")");
            return e;
        }
        String a = atom();
        String r = atom();
        if (r.equalsIgnoreCase("exists")) {
            expect(")");
            return new Exists(new Label(a, defs));
        }
        String b = atom();
        expect(")");
        return new Cond(new Label(a, defs), relation(r), new Label(b, defs));
    }

    private String atom() {
        String s = next();
        if (s.equals("(") || s.equals(")")) throw err("expected a label or relation but found [" + s + "]");
        return s;
    }

    private Rel relation(String r) {
        switch (r.toLowerCase()) {
            case "idominates":
            case "idoms":
                return Rel.IDOM;
            case "dominates":
            case "doms":
                return Rel.DOM;
            case "iprecedes":
            case "iprec":
                return Rel.IPREC;
            case "precedes":
            case "prec":
                return Rel.PREC;
            case "hassister":
                return Rel.SISTER;
            default:
                throw err("unknown relation [" + r + "]");
        }
    }

    // ---------------------------------------------------------------------------------------
    // Searching

    /**
     * Searches one domain. Returns null when the query fails, else the nodes that took part in
     * any way of satisfying it, in tree order.
     */
    List<Node> search(Domain d) {
        List<Binding> res = root.eval(List.of(new Binding()), d);
        if (res.isEmpty()) return null;
        LinkedHashSet<Node> set = new LinkedHashSet<>();
        for (Binding b : res) set.addAll(b.values());
        List<Node> out = new ArrayList<>(set);
        out.sort((p, q) -> Integer.compare(p.num, q.num));
        return out;
    }
}
