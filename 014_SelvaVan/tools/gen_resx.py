#!/usr/bin/env python3
"""Writes the .resx files that SelvaVan's designers and My.Resources read, with blank
placeholder images (src/Resources/blank.*) for every key they ask for, typed as the code
casts them (Bitmap, Icon, SvgImage).  Run from anywhere: python3 014_SelvaVan/tools/gen_resx.py"""
import os, re, glob

SRC = os.path.join(os.path.dirname(os.path.abspath(__file__)), '..', 'src')
SVG_ASM = 'DevExpress.WinForms'
TYPES = {
    'bitmap': ('blank.png', 'System.Drawing.Bitmap, System.Drawing'),
    'icon': ('blank.ico', 'System.Drawing.Icon, System.Drawing'),
    'svg': ('blank.svg', 'DevExpress.Utils.Svg.SvgImage, ' + SVG_ASM),
}
HEAD = '''<?xml version="1.0" encoding="utf-8"?>
<root>
  <resheader name="resmimetype"><value>text/microsoft-resx</value></resheader>
  <resheader name="version"><value>2.0</value></resheader>
  <resheader name="reader"><value>System.Resources.ResXResourceReader, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value></resheader>
  <resheader name="writer"><value>System.Resources.ResXResourceWriter, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value></resheader>
  <assembly alias="System.Windows.Forms" name="System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" />
'''

def kind(cast):
    cast = (cast or '').split('.')[-1]
    return {'Icon': 'icon', 'SvgImage': 'svg'}.get(cast, 'bitmap')

def write(path, entries):
    rel = os.path.relpath(os.path.join(SRC, 'Resources'), os.path.dirname(path)).replace(os.sep, '/')
    out = [HEAD]
    for key in sorted(entries):
        fname, tname = TYPES[entries[key]]
        out.append('  <data name="%s" type="System.Resources.ResXFileRef, System.Windows.Forms">\n'
                   '    <value>%s/%s;%s</value>\n  </data>\n' % (key.replace('&', '&amp;'), rel, fname, tname))
    out.append('</root>\n')
    with open(path, 'w', encoding='utf-8', newline='\n') as f:
        f.write(''.join(out))

# per-form resources: ComponentResourceManager(GetType(X)) ... var.GetObject("key") cast to a type
forms = {}
for path in glob.glob(os.path.join(SRC, '**', '*.vb'), recursive=True):
    text = open(path, encoding='utf-8').read()
    for var, cls in re.findall(r'Dim (\w+) As (?:System\.)?ComponentModel\.ComponentResourceManager = New (?:System\.)?ComponentModel\.ComponentResourceManager\(GetType\((\w+)\)\)', text):
        entries = forms.setdefault((cls, os.path.dirname(path)), {})
        for key, cast in re.findall(r'(?:CType\()?\b' + var + r'\.GetObject\("([^"]+)"\)(?:, ([\w.]+)\))?', text):
            entries[key] = kind(cast)
for (cls, folder), entries in sorted(forms.items()):
    if entries:
        write(os.path.join(folder, cls + '.resx'), entries)

# My.Resources: every property of My/Resources/Resources.Designer.vb
designer = open(os.path.join(SRC, 'My', 'Resources', 'Resources.Designer.vb'), encoding='utf-8').read()
entries = {name: kind(t) for t, name in re.findall(r'Friend ReadOnly Property \w+\(\) As ([\w.]+)\s+Get\s+Dim obj As Object = ResourceManager\.GetObject\("([^"]+)"', designer)}
write(os.path.join(SRC, 'My', 'Resources', 'Resources.resx'), entries)
print(len(forms), 'form resx,', len(entries), 'My.Resources entries')
