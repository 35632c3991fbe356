#!/bin/bash
# Stand-in for the maker's update web server (the main menu's Download and Automatic Update fetch
# <UpdateServer><version with dashes>.zip, UpdateServer being the MachineSettings.ini key): makes
# <version with dashes>.zip in FOLDER from the files of CONTENT (a folder; without it, one file
# UpdateNotes.txt naming the version) and serves FOLDER on 127.0.0.1:PORT with Python's static
# file server. Runs in the foreground; start it with & and stop it by its pid.
# Usage: update-server.sh PORT VERSION FOLDER [CONTENT]
#   e.g. update-server.sh 8087 2.1.0.0 /tmp/updates &   (with UpdateServer=http://127.0.0.1:8087/)
set -euo pipefail
port=${1:?usage: update-server.sh PORT VERSION FOLDER [CONTENT]}
version=${2:?usage: update-server.sh PORT VERSION FOLDER [CONTENT]}
folder=${3:?usage: update-server.sh PORT VERSION FOLDER [CONTENT]}
mkdir -p "$folder"
folder=$(cd "$folder" && pwd)
zip="$folder/${version//./-}.zip"
if [ $# -ge 4 ]; then
  content=$(cd "$4" && pwd)
else
  content=$(mktemp -d)
  echo "EvviVik update $version (made for a local run)" > "$content/UpdateNotes.txt"
fi
rm -f "$zip"
(cd "$content" && python3 -c 'import os, sys, zipfile
with zipfile.ZipFile(sys.argv[1], "w", zipfile.ZIP_DEFLATED) as z:
    for d, _, files in os.walk("."):
        for f in files:
            z.write(os.path.join(d, f), os.path.relpath(os.path.join(d, f), "."))' "$zip")
exec python3 -m http.server "$port" --bind 127.0.0.1 --directory "$folder"
