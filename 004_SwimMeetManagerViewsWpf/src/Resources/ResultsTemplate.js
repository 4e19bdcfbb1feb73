// Functions the online results screen calls on every results template (injected before the
// template's own page). A template holds the elements #eventName, #heatName, #onlineTime,
// #onlineDistance and #lanes (the rows' container), and a <template id="laneTemplate"> whose first
// element is one lane's row; the row's cells are found by class: place, lane, name, rn, club,
// reaction, time, distance. A template may list its settings in window.templateConfiguration
// ([{ key, type, name, default, description }]); a setting is applied as the CSS variable --key.

function byId(id) {
    return document.getElementById(id);
}

function setText(id, text) {
    var element = byId(id);
    if (element) {
        element.textContent = text;
    }
}

function setTheme(light) {
    document.documentElement.classList.toggle('light', !!light);
    document.documentElement.classList.toggle('dark', !light);
}

function initLanes(firstLane, lastLane) {
    var lanes = byId('lanes');
    var template = byId('laneTemplate');
    if (!lanes || !template) {
        return;
    }
    lanes.innerHTML = '';
    for (var lane = firstLane; lane <= lastLane; lane++) {
        var row = template.content.firstElementChild.cloneNode(true);
        row.dataset.lane = String(lane);
        lanes.appendChild(row);
        updateLane(String(lane), { lane: lane, name: '', rn: '', club: '', time: '', place: '', distance: '', reaction: '' });
    }
}

function getLaneRow(lane) {
    var lanes = byId('lanes');
    if (!lanes) {
        return null;
    }
    var row = lanes.querySelector('[data-lane="' + lane + '"]');
    var template = byId('laneTemplate');
    if (!row && template) {
        row = template.content.firstElementChild.cloneNode(true);
        row.dataset.lane = String(lane);
        lanes.appendChild(row);
    }
    return row;
}

function updateLane(lane, data) {
    var row = getLaneRow(lane);
    if (!row) {
        return;
    }
    ['place', 'lane', 'name', 'rn', 'club', 'reaction', 'time', 'distance'].forEach(function (key) {
        var cell = row.querySelector('.' + key);
        if (cell) {
            var value = data[key];
            cell.textContent = value === undefined || value === null || value === '0' && key === 'place' ? '' : String(value);
        }
    });
    row.dataset.place = data.place && data.place !== '0' ? String(data.place) : '';
}

function sortRows(compare) {
    var lanes = byId('lanes');
    if (!lanes) {
        return;
    }
    Array.prototype.slice.call(lanes.children).sort(compare).forEach(function (row) {
        lanes.appendChild(row);
    });
}

function sortByLane() {
    sortRows(function (a, b) {
        return Number(a.dataset.lane) - Number(b.dataset.lane);
    });
}

function sortByRank() {
    sortRows(function (a, b) {
        var pa = a.dataset.place ? Number(a.dataset.place) : Number.MAX_SAFE_INTEGER;
        var pb = b.dataset.place ? Number(b.dataset.place) : Number.MAX_SAFE_INTEGER;
        return pa !== pb ? pa - pb : Number(a.dataset.lane) - Number(b.dataset.lane);
    });
}

function updateEventName(name) {
    setText('eventName', name);
}

function updateHeatName(name) {
    setText('heatName', name);
}

function updateOnlineTime(time) {
    setText('onlineTime', time);
}

function updateOnlineDistance(distance) {
    setText('onlineDistance', distance ? distance + ' m' : '');
}

function applyConfiguration(key, value) {
    document.documentElement.style.setProperty('--' + key, value);
}

function getConfiguration() {
    return window.templateConfiguration || null;
}
