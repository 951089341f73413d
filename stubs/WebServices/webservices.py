#!/usr/bin/python3
"""Stand-in for the maker's web services (software updates, report and score card downloads,
inquiry, club data, score posting, eClubhouse): a small HTTP server on this machine that answers
the requests the program sends, working on the files of its data folder (README.md here).

    webservices.py [PORT [DATA]]     (defaults: webservices.ini beside this file)
"""
import csv, datetime, html, http.server, io, os, re, struct, sys, urllib.parse, zipfile
import xml.dom.minidom
import xml.etree.ElementTree as ET

HERE = os.path.dirname(os.path.abspath(__file__))
HOLD = ('DATA', 'SQLPROCESSED', 'REPORT', 'IMPORT', 'BIN', 'LOGOS')


def setting(name, default):
    try:
        for line in open(os.path.join(HERE, 'webservices.ini')):
            if line.startswith(name + '='):
                return line.strip().split('=', 1)[1]
    except OSError:
        pass
    return default


PORT = int(sys.argv[1]) if len(sys.argv) > 1 else int(setting('Port', '8480'))
DATA = os.path.abspath(sys.argv[2] if len(sys.argv) > 2 else os.path.join(HERE, setting('Data', 'data')))


def path(*parts):
    return os.path.join(DATA, *parts)


def rows(*parts):
    try:
        with open(path(*parts), newline='') as f:
            return [{k.strip(): (v or '').strip() for k, v in r.items() if k} for r in csv.DictReader(f)]
    except OSError:
        return []


def append(row, *parts):
    name = path(*parts)
    os.makedirs(os.path.dirname(name), exist_ok=True)
    new = not os.path.exists(name)
    with open(name, 'a', newline='') as f:
        w = csv.DictWriter(f, fieldnames=list(row))
        if new:
            w.writeheader()
        w.writerow(row)


def dataset(tables, schema=True):
    """A DataSet as DataSet.ReadXml reads it: [(table, [columns], [row dicts])], with an inline
    schema (all columns strings) so that empty tables exist too."""
    out = ['<?xml version="1.0" standalone="yes"?>', '<NewDataSet>']
    if schema:
        out.append('<xs:schema id="NewDataSet" xmlns="" xmlns:xs="http://www.w3.org/2001/XMLSchema" '
                   'xmlns:msdata="urn:schemas-microsoft-com:xml-msdata"><xs:element name="NewDataSet" '
                   'msdata:IsDataSet="true"><xs:complexType><xs:choice minOccurs="0" maxOccurs="unbounded">')
        for name, cols, _ in tables:
            out.append('<xs:element name="%s"><xs:complexType><xs:sequence>%s</xs:sequence></xs:complexType>'
                       '</xs:element>' % (name, ''.join('<xs:element name="%s" type="xs:string" minOccurs="0" />' % c
                                                        for c in cols)))
        out.append('</xs:choice></xs:complexType></xs:element></xs:schema>')
    for name, cols, data in tables:
        for r in data:
            out.append('<%s>%s</%s>' % (name, ''.join('<%s>%s</%s>' % (c, html.escape(str(r[c])), c)
                                                     for c in cols if r.get(c) not in (None, '')), name))
    out.append('</NewDataSet>')
    return '\n'.join(out).encode('utf-8')


# --- Clubs and golfers ---

def club(assoc, number):
    for c in rows('clubs.csv'):
        if to_int(c.get('Assoc')) == to_int(assoc) and to_int(c.get('Club')) == to_int(number):
            return c


def login(q, assoc='Assoc', number='Club', password='Password'):
    c = club(q.get(assoc), q.get(number))
    return c if c and c.get('Password', '') == q.get(password, '') else None


def to_int(v):
    try:
        return int(str(v).strip())
    except (TypeError, ValueError):
        return 0


def memberships():
    """The rows of golfers.csv: one a club that a golfer belongs to (a golfer of several clubs has a
    row for each, with the same number)."""
    return [g for g in rows('golfers.csv') if to_int(g.get('GARMEREXNumber'))]


def golfers():
    """Each golfer by number, as his first row (his home club) gives him."""
    found = {}
    for g in memberships():
        found.setdefault(to_int(g['GARMEREXNumber']), g)
    return found


def index(g):
    """Handicap index from the golfer's differential (tenths): truncate(diff * 0.96) / 10."""
    if g.get('HcpDiff', '') == '':
        return None
    return int(to_int(g['HcpDiff']) * 96 / 100) / 10.0


def index_text(g):
    i = index(g)
    if i is None:
        return 'NH'
    return '+%.1f' % -i if i < 0 else '%.1f' % i


def player_row(g, n, member):
    """A golfer as a Player row of the club data and eClubhouse answers."""
    i = index(g)
    return {'PlayerID': n, 'PlayNo': g['GARMEREXNumber'], 'FName': g.get('FirstName', ''),
            'LName': g.get('LastName', ''), 'FullName': ('%s %s' % (g.get('FirstName', ''), g.get('LastName', ''))).strip(),
            'Gender': g.get('Gender', 'M')[:1].upper() or 'M', 'HCPIndex': index_text(g),
            'HCPValue': '' if i is None else '%.1f' % i, 'HCPDiff': g.get('HcpDiff', '') or '9999',
            'Holes': g.get('Holes', '') or '18', 'Adr1': g.get('Address', ''), 'City': g.get('City', ''),
            'State': g.get('State', ''), 'Zip': g.get('Zip', ''), 'Email': g.get('Email', ''),
            'Phone': g.get('Phone', ''), 'Fax': g.get('Fax', ''), 'BDay': g.get('BirthDate', '') or '00000000', 'Pro': 'false',
            'Member': 'true' if member else 'false', 'ClubName': (club(g.get('Assoc'), g.get('Club')) or {}).get('ClubName', '')}


PLAYER = ['PlayerID', 'PlayNo', 'FName', 'LName', 'FullName', 'Gender', 'HCPIndex', 'HCPValue', 'HCPDiff', 'Holes',
          'Adr1', 'City', 'State', 'Zip', 'Email', 'Phone', 'Fax', 'BDay', 'Pro', 'Member', 'ClubName']


# --- The services ---

def inquiry(q):
    """lookup.cgi: gm holds 25 seven-digit golfer numbers; each non-zero one is answered from the
    golfer file (Status 1 when unknown), one row for each club he belongs to (rows of one number
    together, as the program reconciles them), with the scores posted here when Scores=1."""
    c = login(q)
    tables = [('Login', ['Success', 'Message'], [{'Success': '1' if c else '0', 'Message': '' if c else 'INCORRECT PASSWORD'}])]
    if c:
        known, found, scores = memberships(), [], []
        gm = q.get('gm', '')
        for n in [to_int(gm[i:i + 7]) for i in range(0, len(gm), 7)]:
            clubs = [g for g in known if to_int(g['GARMEREXNumber']) == n]
            if n == 0:
                continue
            if not clubs:
                found.append({'GARMEREXNumber': n, 'Status': 1})
                continue
            for g in clubs:
                holes9, female = g.get('Holes') == '9', g.get('Gender', 'M')[:1].upper() == 'F'
                home = club(g.get('Assoc'), g.get('Club')) or {}
                found.append({'GARMEREXNumber': n, 'Status': 0, 'FirstName': g.get('FirstName', ''),
                              'LastName': g.get('LastName', ''), 'HcpIndex': index_text(g),
                              'HCPDiff': g.get('HcpDiff', '') or '9999', 'HcpDate': g.get('HcpDate', ''),
                              'AddressLine1': g.get('Address', ''), 'City': g.get('City', ''), 'State': g.get('State', ''),
                              'Zip': g.get('Zip', ''), 'ClubNumber': '%02d%03d' % (to_int(g.get('Assoc')), to_int(g.get('Club'))),
                              'ClubName': home.get('ClubName', ''), 'MemberStatus': (3 if holes9 else 1) + (1 if female else 0)})
            if q.get('Scores') == '1':
                scores += [{'GARMEREXNumber': n, 'Score': s['Score'], 'Rating': s['Rating'], 'Slope': s['Slope'],
                            'Type': s['Type'], 'Date': s['Date'], 'Course': s['Course']}
                           for s in rows('posted.csv') if to_int(s['GARMEREXNumber']) == n]
        tables.append(('Golfers', ['GARMEREXNumber', 'Status', 'FirstName', 'LastName', 'HcpIndex', 'HCPDiff', 'HcpDate',
                                   'AddressLine1', 'AddressLine2', 'City', 'State', 'Zip', 'ClubNumber', 'ClubName',
                                   'MemberStatus'], found))
        tables.append(('Scores', ['GARMEREXNumber', 'Score', 'Rating', 'Slope', 'Type', 'Date', 'Course'], scores))
    return dataset(tables)


def club_data(q):
    """iihbp33.cgi: the member list of the clubs assno1/clubno1 .. assno4/clubno4 when the password
    fits the first; an empty Club table when it does not."""
    clubs, members = [], []
    if login(q, 'assno1', 'clubno1', 'password'):
        for k in range(1, 5):
            c = club(q.get('assno%d' % k), q.get('clubno%d' % k))
            if c and c not in clubs:
                clubs.append(c)
        keys = {(to_int(c['Assoc']), to_int(c['Club'])) for c in clubs}
        member = {}
        for g in memberships():
            if (to_int(g.get('Assoc')), to_int(g.get('Club'))) in keys:
                member.setdefault(to_int(g['GARMEREXNumber']), g)
        members = [player_row(g, n + 1, True) for n, g in enumerate(member.values())]
    return dataset([('Club', ['AssocNumber', 'ClubNumber', 'ClubName'],
                     [{'AssocNumber': c['Assoc'], 'ClubNumber': c['Club'], 'ClubName': c['ClubName']} for c in clubs]),
                    ('Player', PLAYER, members)])


def post(q):
    """Score posting: checks the club, the golfer and the name, keeps the score in posted.csv."""
    if not login(q, 'PostAssoc', 'PostClub', 'Password'):
        return b'ERROR - INCORRECT PASSWORD'
    g = golfers().get(to_int(q.get('playno')))
    if g is None:
        return b'ERROR - GARMEREX NUMB NOT VALID'
    letters = ''.join(ch for ch in g.get('LastName', '') if ch.isalpha())[:5].upper()
    if letters != q.get('clubno', '').upper():
        return b'ERROR - NAME DOES NOT MATCH'
    if q.get('holin') == '1' and g.get('Holes') == '9':
        return b'ERROR - 18HOLE SCORE/9HOLE MEMBER'
    append({'GARMEREXNumber': to_int(q['playno']), 'Date': q.get('datein', ''), 'Score': q.get('scrin', ''),
            'Rating': q.get('ratein', ''), 'Slope': q.get('slpin', ''), 'Type': q.get('typein', ''),
            'Holes': 9 if q.get('holin') == '2' else 18, 'Course': q.get('Course', ''),
            'Assoc': q.get('PostAssoc', ''), 'Club': q.get('PostClub', ''),
            'Posted': datetime.datetime.now().strftime('%Y-%m-%d %H:%M:%S')}, 'posted.csv')
    return b'SCORE ADDED'


def eclubhouse(q):
    """eClubhouse: the events (main.ctrl=ghinmgr.tpptournaments) or the players and teams of one
    event (ghinmgr.tppplayers, main.tournament_id) for a user of eclubhouse/users.csv."""
    user = [u for u in rows('eclubhouse', 'users.csv')
            if u.get('Username') == q.get('username') and u.get('Password') == q.get('password', '')]
    if not user:
        return dataset([('Error', ['Description'], [{'Description': 'The user name or password is not valid.'}])], False)
    if q.get('main.ctrl') == 'ghinmgr.tpptournaments':
        return dataset([('Tournament', ['ID', 'Name'], rows('eclubhouse', 'events.csv'))])
    event = to_int(q.get('main.tournament_id'))
    known, players, teams, links = golfers(), [], [], []
    for e in rows('eclubhouse', 'entries.csv'):
        g = known.get(to_int(e.get('GARMEREXNumber')))
        if to_int(e.get('EventID')) != event or g is None:
            continue
        players.append(player_row(g, len(players) + 1, False))
        if e.get('Team'):
            if e['Team'] not in [t['Name'] for t in teams]:
                teams.append({'Team_ID': len(teams) + 1, 'Name': e['Team']})
            links.append({'Team_ID': [t['Team_ID'] for t in teams if t['Name'] == e['Team']][0],
                          'TeamPlayerID_Column': len(players)})
    return dataset([('Player', PLAYER, players), ('Team', ['Team_ID', 'Name'], teams),
                    ('TeamPlayerID', ['Team_ID', 'TeamPlayerID_Column'], links)])


def file_version(name):
    """The file version of a program file (VS_FIXEDFILEINFO), or '' for other files."""
    with open(name, 'rb') as f:
        data = f.read()
    at = data.find(struct.pack('<I', 0xFEEF04BD))
    if at < 0:
        return ''
    ms, ls = struct.unpack_from('<II', data, at + 8)
    return '%d.%d.%d.%d' % (ms >> 16, ms & 0xFFFF, ls >> 16, ls & 0xFFFF)


def update_files():
    """The files held under updates/<VARIABLE>/ (required) and updates/optional/<VARIABLE>/."""
    found = []
    for optional, base in ((False, path('updates')), (True, path('updates', 'optional'))):
        for var in sorted(os.listdir(base)) if os.path.isdir(base) else []:
            folder = os.path.join(base, var)
            if var == 'optional' and not optional or not os.path.isdir(folder):
                continue
            for name in sorted(os.listdir(folder)):
                full = os.path.join(folder, name)
                if os.path.isfile(full) and not name.endswith('.description'):
                    found.append((optional, var, name, full))
    return found


def updates_list(q):
    files = []
    for optional, var, name, full in update_files():
        desc = full + '.description'
        files.append({'DateModified': datetime.datetime.utcfromtimestamp(int(os.path.getmtime(full))).strftime('%Y-%m-%dT%H:%M:%S'),
                      'Version': file_version(full) or '0.0.0.0', 'Path': var, 'PathAlt': '', 'File': name,
                      'Size': os.path.getsize(full), 'Optional': 'true' if optional else 'false',
                      'OptionalName': os.path.splitext(name)[0] if optional else '',
                      'OptionalDescription': open(desc).read().strip() if os.path.exists(desc) else name})
    # The update's version is the date of its newest file (year.month.day.hhmm).
    newest = max([f['DateModified'] for f in files] or ['2000-01-01T00:00:00'])
    version = '.'.join(str(int(p)) for p in re.split(r'[-T:]', newest)[:3] + [newest[11:13] + newest[14:16]])
    return dataset([('Information', ['DownloadURL', 'Version', 'IgnoreAppVersion'],
                     [{'DownloadURL': 'files', 'Version': version, 'IgnoreAppVersion': 'false'}]),
                    ('Files', ['DateModified', 'Version', 'Path', 'PathAlt', 'File', 'Size', 'Optional', 'OptionalName',
                               'OptionalDescription'], files)])


def update_zip(name):
    """files/<file>.zip: the held file, zipped on the fly."""
    for optional, var, held, full in update_files():
        if held + '.zip' == name:
            buf = io.BytesIO()
            with zipfile.ZipFile(buf, 'w', zipfile.ZIP_DEFLATED) as z:
                z.write(full, held)
            return buf.getvalue()


def zips(kind):
    folder = path(kind)
    return [os.path.join(folder, n) for n in sorted(os.listdir(folder)) if n.lower().endswith('.zip')] \
        if os.path.isdir(folder) else []


def children(xml, tag):
    return [e for e in ET.fromstring(xml) if e.tag == tag]


def reports_list(q):
    """getlist.asp: every report in the held report exports (zips made by Reports > Export), each
    with a file of its own (<export>.zip!<ReportID>, which getfile.asp serves)."""
    found = []
    for z in zips('reports'):
        with zipfile.ZipFile(z) as f:
            for r in children(f.read('GARMEREX_Report_Export.XML'), 'Report'):
                found.append({'GroupID': r.findtext('GroupID'), 'Name': r.findtext('Name'),
                              'File': '%s!%s' % (os.path.basename(z), r.findtext('ReportID'))})
    return dataset([('Report', ['GroupID', 'Name', 'File'], found)])


def report_file(name):
    """getfile.asp: <export>.zip!<ReportID> is a report export (a zip holding
    GARMEREX_Report_Export.XML, the DataSet with its schema) with that report alone: its Report,
    ReportSection, ReportSort rows (ReportID), its sections' ReportSectionField rows (SectionID) and
    their ReportSectionFieldConcat rows (SectionFieldID); the schema and the other tables as held.
    A plain <export>.zip is the held file."""
    held, _, report = os.path.basename(name).partition('!')
    if not held or not os.path.isfile(path('reports', held)):
        return None
    if not report:
        return open(path('reports', held), 'rb').read()
    with zipfile.ZipFile(path('reports', held)) as f:
        doc = xml.dom.minidom.parseString(f.read('GARMEREX_Report_Export.XML'))
    columns = lambda e: {c.localName: ''.join(t.data for t in c.childNodes if t.nodeType == t.TEXT_NODE).strip()
                         for c in e.childNodes if c.nodeType == c.ELEMENT_NODE}
    data = [(e, columns(e)) for e in doc.documentElement.childNodes if e.nodeType == e.ELEMENT_NODE and e.localName != 'schema']
    keep = {'ReportID': {report}, 'SectionID': set(), 'SectionFieldID': set()}
    for table, key, parent in (('ReportSection', 'SectionID', 'ReportID'), ('ReportSectionField', 'SectionFieldID', 'SectionID')):
        keep[key] |= {row[key] for e, row in data if e.localName == table and row.get(parent) in keep[parent]}
    for e, row in data:
        if any(value not in keep[column] for column, value in row.items() if column in keep):
            if e.previousSibling is not None and e.previousSibling.nodeType == e.TEXT_NODE:
                doc.documentElement.removeChild(e.previousSibling)
            doc.documentElement.removeChild(e)
    buf = io.BytesIO()
    with zipfile.ZipFile(buf, 'w', zipfile.ZIP_DEFLATED) as z:
        z.writestr('GARMEREX_Report_Export.XML', doc.toxml(encoding='utf-8'))
    return buf.getvalue()


def scorecards_list(q):
    """getlist.asp: the cards listed in the held score card exports (zips made by Score Cards > Export)."""
    root = ET.Element('Scorecards')
    ET.SubElement(ET.SubElement(root, 'Version'), 'VersionNumber').text = '1'
    for z in zips('scorecards'):
        with zipfile.ZipFile(z) as f:
            for card in children(f.read('Scorecards.xml'), 'Card'):
                root.append(card)
    return ET.tostring(root, encoding='utf-8', xml_declaration=True)


def held_entry(kind, name):
    for z in zips(kind):
        with zipfile.ZipFile(z) as f:
            if name in f.namelist():
                return f.read(name)


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        url = urllib.parse.urlsplit(self.path)
        q = {k: v[0] for k, v in urllib.parse.parse_qs(url.query, keep_blank_values=True).items()}
        parts = [p for p in url.path.split('/') if p]
        page = '/'.join(parts).lower()
        body = None
        if page == 'updates/updates.asp':
            body = updates_list(q)
        elif page == 'updates/updatestatus.asp':
            append({'Assoc': q.get('Assoc', ''), 'Club': q.get('Club', ''), 'Status': q.get('Status', ''),
                    'Version': q.get('Version', ''), 'Success': q.get('Success', '')}, 'updates', 'status.csv')
            body = b'OK'
        elif len(parts) == 3 and page.startswith('updates/files/'):
            body = update_zip(parts[2])
        elif page == 'reports/getlist.asp':
            body = reports_list(q)
        elif page == 'reports/getfile.asp':
            body = report_file(q.get('File', ''))
        elif page == 'scorecards/getlist.asp':
            body = scorecards_list(q)
        elif page == 'scorecards/getfile.asp':
            body = held_entry('scorecards', q.get('File', ''))
        elif page == 'inquiry/lookup.cgi':
            body = inquiry(q)
        elif page == 'clubdata/iihbp33.cgi':
            body = club_data(q)
        elif page == 'postscores/post.cgi':
            body = post(q)
        elif page == 'eclubhouse':
            body = eclubhouse(q)
        if body is None:
            self.send_error(404)
            return
        self.send_response(200)
        self.send_header('Content-Length', str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, fmt, *args):
        sys.stderr.write('%s %s\n' % (datetime.datetime.now().strftime('%H:%M:%S'), fmt % args))


if __name__ == '__main__':
    http.server.ThreadingHTTPServer((setting('Listen', '127.0.0.1'), PORT), Handler).serve_forever()
