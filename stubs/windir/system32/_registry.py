# Stand-in helper of reg.exe and regedit.exe: exports and imports .reg files (Windows Registry Editor
# 5.00 format) over Mono's registry store of the run (MONO_REGISTRY_PATH: <dir>/LocalMachine/...,
# <dir>/ClassesRoot/...; HKEY_CURRENT_USER: ~/.mono/registry/CurrentUser), one values.xml per key.
import os, sys, re, codecs
import xml.etree.ElementTree as ET

HIVES = {"HKEY_LOCAL_MACHINE": "LocalMachine", "HKLM": "LocalMachine", "HKEY_CLASSES_ROOT": "ClassesRoot",
         "HKCR": "ClassesRoot", "HKEY_USERS": "Users", "HKU": "Users", "HKEY_CURRENT_USER": "CurrentUser", "HKCU": "CurrentUser"}
LONG = {"HKLM": "HKEY_LOCAL_MACHINE", "HKCR": "HKEY_CLASSES_ROOT", "HKU": "HKEY_USERS", "HKCU": "HKEY_CURRENT_USER"}

def hive_dir(hive):
    name = HIVES[hive.upper()]
    if name == "CurrentUser":
        return os.path.join(os.path.expanduser("~"), ".mono", "registry", "CurrentUser")
    return os.path.join(os.environ.get("MONO_REGISTRY_PATH", "/etc/mono/registry"), name)

def split_key(key):
    """'HKEY_LOCAL_MACHINE\\Software\\X' -> (hive, [parts]). Mono drops unquoted backslashes from
    process arguments, so a key without separators is matched against the folders of the store."""
    key = key.strip().strip('"').replace("/", "\\").rstrip("\\")
    for h in sorted(HIVES, key=len, reverse=True):
        if key.upper().startswith(h) and (len(key) == len(h) or key[len(h)] == "\\" or "\\" not in key):
            rest = key[len(h):]
            name = LONG.get(h, h)
            if rest.startswith("\\") or rest == "":
                return name, [p for p in rest.split("\\") if p]
            found = match(hive_dir(h), rest.lower())
            return name, (found if found is not None else [rest])
    raise SystemExit("ERROR: Invalid key name.")

def match(folder, rest):
    if rest == "":
        return []
    if not os.path.isdir(folder):
        return None
    for d in sorted(os.listdir(folder), key=len, reverse=True):
        if os.path.isdir(os.path.join(folder, d)) and rest.startswith(d.lower()):
            sub = match(os.path.join(folder, d), rest[len(d):])
            if sub is not None:
                return [d] + sub
    return None

def key_dir(hive, parts):
    return os.path.join(hive_dir(hive), *[p.lower() for p in parts])

def read_values(d):
    f = os.path.join(d, "values.xml")
    if not os.path.exists(f):
        return []
    return [(v.get("name"), v.get("type"), v.text or "" if v.get("type") != "string-array" else [s.text or "" for s in v])
            for v in ET.parse(f).getroot()]

def write_values(d, values):
    os.makedirs(d, exist_ok=True)
    root = ET.Element("values")
    for name, typ, data in values:
        e = ET.SubElement(root, "value", name=name, type=typ)
        if typ == "string-array":
            for s in data:
                ET.SubElement(e, "string").text = s
        else:
            e.text = data
    ET.ElementTree(root).write(os.path.join(d, "values.xml"), encoding="unicode")

def hexbytes(b):
    return ",".join("%02x" % x for x in b)

def export(key, target):
    hive, parts = split_key(key)
    top = key_dir(hive, parts)
    if not os.path.isdir(top):
        sys.stderr.write("ERROR: The system was unable to find the specified registry key or value.\n")
        return 1
    out = ["Windows Registry Editor Version 5.00", ""]
    for d, subs, _ in os.walk(top):
        subs.sort()
        rel = os.path.relpath(d, top)
        name = "\\".join([hive] + parts + ([] if rel == "." else rel.split(os.sep)))
        out.append("[%s]" % name)
        for n, typ, data in read_values(d):
            left = "@" if n == "" else quote(n)
            if typ == "string":
                right = quote(data)
            elif typ == "int":
                right = "dword:%08x" % (int(data) & 0xffffffff)
            elif typ == "long":
                right = "hex(b):" + hexbytes((int(data) & 0xffffffffffffffff).to_bytes(8, "little"))
            elif typ == "expand":
                right = "hex(2):" + hexbytes((data + "\0").encode("utf-16-le"))
            elif typ == "string-array":
                right = "hex(7):" + hexbytes(("".join(s + "\0" for s in data) + "\0").encode("utf-16-le"))
            else:
                right = "hex:" + hexbytes(bytes.fromhex(data.replace(",", "").replace(" ", "")) if data else b"")
            out.append("%s=%s" % (left, right))
        out.append("")
    with open(target, "wb") as f:
        f.write(codecs.BOM_UTF16_LE + ("\r\n".join(out) + "\r\n").encode("utf-16-le"))
    return 0

def quote(s):
    return '"%s"' % s.replace("\\", "\\\\").replace('"', '\\"')

def unquote(s):
    return re.sub(r'\\(.)', r'\1', s[1:-1])

def import_file(path):
    raw = open(path, "rb").read()
    text = raw.decode("utf-16") if raw[:2] in (codecs.BOM_UTF16_LE, codecs.BOM_UTF16_BE) else raw.decode("utf-8-sig", "replace")
    lines, cur = [], ""
    for l in text.splitlines():
        cur += l.strip() if cur else l.rstrip()
        if cur.endswith("\\") and not cur.endswith('"'):
            cur = cur[:-1]
            continue
        lines.append(cur)
        cur = ""
    d, values = None, None
    def flush():
        if d is not None:
            write_values(d, values)
    for l in lines:
        if l.startswith("[-") and l.endswith("]"):
            flush(); d = None
            hive, parts = split_key(l[2:-1])
            import shutil
            shutil.rmtree(key_dir(hive, parts), ignore_errors=True)
        elif l.startswith("[") and l.endswith("]"):
            flush()
            hive, parts = split_key(l[1:-1])
            d = key_dir(hive, parts)
            values = read_values(d)
        elif d is not None and "=" in l and (l.startswith('"') or l.startswith("@")):
            m = re.match(r'^(@|"(?:[^"\\]|\\.)*")=(.*)$', l)
            if not m:
                continue
            name = "" if m.group(1) == "@" else unquote(m.group(1))
            v = m.group(2)
            values = [x for x in values if x[0].lower() != name.lower()]
            if v == "-":
                continue
            if v.startswith('"'):
                values.append((name, "string", unquote(v)))
            elif v.lower().startswith("dword:"):
                n = int(v[6:], 16)
                values.append((name, "int", str(n - (1 << 32) if n >= 1 << 31 else n)))
            else:
                m2 = re.match(r'^hex(?:\(([0-9a-f]+)\))?:(.*)$', v, re.I)
                if not m2:
                    continue
                b = bytes.fromhex(m2.group(2).replace(",", "").replace(" ", ""))
                kind = (m2.group(1) or "3").lower()
                if kind == "2":
                    values.append((name, "expand", b.decode("utf-16-le").rstrip("\0")))
                elif kind == "7":
                    values.append((name, "string-array", [s for s in b.decode("utf-16-le").split("\0") if s]))
                elif kind == "b":
                    values.append((name, "long", str(int.from_bytes(b, "little", signed=True))))
                else:
                    values.append((name, "binary", hexbytes(b)))
    flush()
    return 0

if __name__ == "__main__":
    cmd = sys.argv[1]
    if cmd == "export":
        sys.exit(export(sys.argv[2], sys.argv[3]))
    sys.exit(import_file(sys.argv[2]))
