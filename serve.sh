#!/usr/bin/env bash
# Builds both sites and serves them on http://127.0.0.1:$PORT/ (nginx in front of fastcgi-mono-server4)
# until Ctrl-C. "bash serve.sh test" runs both test projects against them instead, then stops them.
set -e
cd "$(dirname "$0")"
root=$PWD PORT=${PORT:-8080} run=$(mktemp -d)
vb=001_TelerikEditorExamplesVBNETEditor cs=002_TelerikEditorExamplesCSharpEdito
dotnet build $vb/src
dotnet build $cs/src
cat > $run/nginx.conf <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
	access_log off;
	charset utf-8;
	client_max_body_size 20m;
	server {
		listen 127.0.0.1:$PORT;
		root $root;
		location / {
			include /etc/nginx/fastcgi_params;
			fastcgi_param PATH_INFO "";
			fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
			fastcgi_pass 127.0.0.1:$((PORT + 1));
		}
	}
}
CONF
fastcgi-mono-server4 /applications=/EditorExamplesVB:$root/$vb/app,/EditorExamplesCS:$root/$cs/app /socket=tcp:127.0.0.1:$((PORT + 1)) &
mono=$!
nginx -c $run/nginx.conf -p $run &
web=$!
trap 'kill $web $mono 2>/dev/null; wait' EXIT
echo "Serving http://127.0.0.1:$PORT/EditorExamplesVB/Editor/Examples/ContentFilters/Default.aspx and http://127.0.0.1:$PORT/EditorExamplesCS/Editor/Examples/Overview/Default.aspx (README.md lists the other pages)"
if [ "$1" != test ]; then
	wait
	exit
fi
export EDITOR_SITE=http://127.0.0.1:$PORT
for page in EditorExamplesVB/Editor/Examples/ContextMenus EditorExamplesCS/Editor/Examples/Overview; do
	curl -sf -o /dev/null --retry 30 --retry-connrefused --retry-delay 2 --max-time 120 $EDITOR_SITE/$page/Default.aspx
done
status=0
dotnet test $vb/tests --logger "console;verbosity=normal" || status=1
dotnet test $cs/tests --logger "console;verbosity=normal" || status=1
exit $status
