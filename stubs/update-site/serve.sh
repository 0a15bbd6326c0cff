#!/usr/bin/env bash
# Stand-in for the update site, a static file server on 127.0.0.1 that serves this folder:
# qat_update.txt (index), the 17 reference tables, QAGUpdate.txt and whatsnew.html, and the
# same set under test/ for TestMode. Usage: serve.sh [PORT] (default 8765); then start the
# program with BASE_URL=http://127.0.0.1:PORT/ . The sample data is invented.
exec python3 -m http.server --bind 127.0.0.1 "${1:-8765}" --directory "$(dirname "$0")"
